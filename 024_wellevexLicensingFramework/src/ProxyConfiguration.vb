' Stores proxy settings as protobuf members numbered 1 to 3, changed together through Enable or
' Disable.
Imports ProtoBuf

<ProtoContract()>
Public Class ProxyConfiguration

    <ProtoMember(1)>
    Public ProxyIsInUse As Boolean = False

    <ProtoMember(2)>
    Public ProxyHostName As String = ""

    <ProtoMember(3)>
    Public ProxyPort As Integer = 0

    Public Sub Enable(hostName As String, port As Integer)
        ProxyIsInUse = True
        ProxyHostName = hostName
        ProxyPort = port
    End Sub

    ''' <summary>
    ''' Restores each field to its declared initial value, matching a newly created instance.
    ''' </summary>
    Public Sub Disable()
        ProxyIsInUse = False
        ProxyHostName = ""
        ProxyPort = 0
    End Sub

End Class
