Imports System.Net
Imports System.Net.NetworkInformation

''' <summary>
''' Traces the route to a host hop by hop with ICMP echo requests of growing TTL, as tracert does.
''' </summary>
Public Class TraceRoute
    Private Const MaxHops As Integer = 30
    Private Const TimeoutMilliseconds As Integer = 1000

    ''' <summary>
    ''' One entry per hop, up to the target or MaxHops. A hop that does not answer ends the trace,
    ''' so a host without a route costs one timeout, not thirty. With resolveNames each hop's DNS
    ''' name is looked up as well.
    ''' </summary>
    Public Function TraceRT(hostNameOrAddress As String, resolveNames As Boolean) As List(Of TraceRTArgs)
        Dim hops As New List(Of TraceRTArgs)
        Dim buffer(31) As Byte
        Using pinger As New Ping()
            For ttl As Integer = 1 To MaxHops
                Dim reply As PingReply = pinger.Send(hostNameOrAddress, TimeoutMilliseconds, buffer, New PingOptions(ttl, True))
                Dim hop As New TraceRTArgs With {.Status = reply.Status.ToString(), .RoundTripTime = reply.RoundtripTime, .Buffer = reply.Buffer}
                If reply.Address IsNot Nothing Then
                    hop.IPAddress = reply.Address.ToString()
                    If resolveNames Then
                        Try
                            hop.DNSName = Dns.GetHostEntry(reply.Address).HostName
                        Catch ex As Exception
                        End Try
                    End If
                End If
                hops.Add(hop)
                If reply.Status = IPStatus.Success OrElse reply.Status = IPStatus.TimedOut Then Exit For
            Next
        End Using
        Return hops
    End Function
End Class
