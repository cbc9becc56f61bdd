Imports System.Net
Imports System.Net.Sockets
Imports SnmpSharpNet

''' <summary>
''' The SNMP agent's UDP port: each v1 or v2c request is decoded and answered by
''' SNMPAgent.SNMPAnswer on the socket it came in on.
''' </summary>
Public Class SNMPListener
    Inherits wellevex.Net.Listener.UDPListener

    Public Const SNMPPort As Integer = 161

    Public Sub New()
        MyBase.New("SNMP", SNMPPort)
        Trace = SNMPAgent.SNMPAnswer.Trace
    End Sub

    ''' <summary>
    ''' Runs the receive loop until the socket is closed by StopListening.
    ''' </summary>
    Protected Overrides Sub CreateMessageHandler(socket As Socket)
        Dim buffer(8 * 1024 - 1) As Byte
        While IsListening
            Dim remote As EndPoint = If(socket.AddressFamily = AddressFamily.InterNetworkV6, New IPEndPoint(IPAddress.IPv6Any, 0), New IPEndPoint(IPAddress.Any, 0))
            Dim length As Integer
            Try
                length = socket.ReceiveFrom(buffer, remote)
            Catch ex As Exception
                ' Closing the socket ends the wait.
                If IsListening Then Trace.Error(ex)
                Exit While
            End Try
            Try
                Dim response As SnmpPacket = Nothing
                Select Case SnmpPacket.GetProtocolVersion(buffer, length)
                    Case SnmpVersion.Ver1
                        Dim request As New SnmpV1Packet
                        request.decode(buffer, length)
                        response = SNMPAgent.SNMPAnswer.CreateResponse(request)
                    Case SnmpVersion.Ver2
                        Dim request As New SnmpV2Packet
                        request.decode(buffer, length)
                        response = SNMPAgent.SNMPAnswer.CreateResponse(request)
                    Case Else
                        Trace.Info("SNMP request of unsupported version from ", remote)
                End Select
                If response IsNot Nothing Then
                    Dim data = response.encode()
                    socket.SendTo(data, remote)
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End While
    End Sub
End Class
