Imports System.Net
Imports System.Net.Sockets
Imports SnmpSharpNet
Imports VellaTo

Namespace SNMP

    ''' <summary>
    ''' Sends the alarms of performance indicators as SNMP traps to the manager. The trap names
    ''' the indicator under the customer's node 1.3.6.1.4.1.40594.SnmpId (as in the MIB the
    ''' administration exports): ID.0 holds its value, ID.1 its name, ID.2 the severity level and
    ''' ID.3 the severity name. A V1 trap is enterpriseSpecific with the indicator ID as specific
    ''' trap; a V2 trap's snmpTrapOID is the customer node .0.ID (RFC 3584).
    ''' </summary>
    Public Module SNMPTraps

        ''' <summary>
        ''' The address traps are sent from and a V1 trap names as agent address.
        ''' </summary>
        Public LocalIP As IPAddress = IPAddress.Any

        Public Sub SendSNMPV1Trap(Name As String, Value As Object, SnmpId As UInteger, PerformanceIndicatorID As Integer, Severity As AlarmSystem.Severity, Community As String, ServerIP As IPAddress, Port As Integer, UpTime As TimeSpan)
            Try
                Dim Packet As New SnmpV1Packet
                Packet.Community.Set(Community)
                With Packet.Pdu
                    .Type = PduType.V1Trap
                    .Enterprise = New Oid(CustomerOID(SnmpId))
                    .AgentAddress = LocalIP
                    .Generic = 6 'enterpriseSpecific
                    .Specific = PerformanceIndicatorID
                    .TrapSysUpTime = Ticks(UpTime)
                    .SetVbList(TrapBindings(Name, Value, SnmpId, PerformanceIndicatorID, Severity))
                End With
                Send(Packet, ServerIP, Port)
            Catch ex As Exception
                SNMPAnswer.Trace.Error(ex)
            End Try
        End Sub

        Public Sub SendSNMPV2Trap(Name As String, Value As Object, SnmpId As UInteger, PerformanceIndicatorID As Integer, Severity As AlarmSystem.Severity, Community As String, ServerIP As IPAddress, Port As Integer, UpTime As TimeSpan)
            Try
                Dim Packet As New SnmpV2Packet
                Packet.Community.Set(Community)
                With Packet.Pdu
                    .Type = PduType.V2Trap
                    .RequestId = Environment.TickCount And Integer.MaxValue
                    .TrapSysUpTime = Ticks(UpTime)
                    .TrapObjectID = New Oid(String.Format("{0}.0.{1}", CustomerOID(SnmpId), PerformanceIndicatorID))
                    .SetVbList(TrapBindings(Name, Value, SnmpId, PerformanceIndicatorID, Severity))
                End With
                Send(Packet, ServerIP, Port)
            Catch ex As Exception
                SNMPAnswer.Trace.Error(ex)
            End Try
        End Sub

        Private Function CustomerOID(SnmpId As UInteger) As String
            Return String.Format("{0}.{1}", "1.3.6.1.4.1.40594", SnmpId)
        End Function

        ''' <summary>
        ''' TimeTicks count hundredths of a second, modulo 2^32.
        ''' </summary>
        Private Function Ticks(UpTime As TimeSpan) As TimeTicks
            Return New TimeTicks(CUInt(Math.Floor(Math.Abs(UpTime.TotalMilliseconds) / 10) Mod 4294967296.0))
        End Function

        Private Function TrapBindings(Name As String, Value As Object, SnmpId As UInteger, PerformanceIndicatorID As Integer, Severity As AlarmSystem.Severity) As VbCollection
            Dim Indicator As String = String.Format("{0}.{1}", CustomerOID(SnmpId), PerformanceIndicatorID)
            Dim Bindings As New VbCollection
            Dim ValueBinding As VbCollection = SNMPAnswer.GetVariableBinding(New Oid(Indicator & ".0"), Value)
            If ValueBinding IsNot Nothing Then
                For Each Binding As Vb In ValueBinding
                    Bindings.Add(Binding)
                Next
            End If
            Bindings.Add(New Oid(Indicator & ".1"), New OctetString(Name))
            Bindings.Add(New Oid(Indicator & ".2"), New Integer32(Severity.Severity))
            Bindings.Add(New Oid(Indicator & ".3"), New OctetString(Severity.Name))
            Return Bindings
        End Function

        Private Sub Send(Packet As SnmpPacket, ServerIP As IPAddress, Port As Integer)
            Dim Data As Byte() = Packet.encode()
            Using Client As New UdpClient(New IPEndPoint(LocalIP, 0))
                Client.Send(Data, Data.Length, New IPEndPoint(ServerIP, Port))
            End Using
            SNMPAnswer.Trace.Info("Trap sent to ", ServerIP, ":", Port, ": ", Packet)
        End Sub

    End Module

End Namespace
