' Base contract for service clients that pick a host, optionally via proxy.
Imports System.Net.Http

Public Interface ICustomerClient
    Inherits IDisposable

    Sub UseHost(hostName As String)
    Sub UseHost(hostName As String, proxyName As String, proxyPort As Integer)
End Interface
