' Turns decoded SNMP v1 and v2 packets into reply packets for the agent. CreateResponse dispatches
' on the PDU type. GET requests go to that version's GetResponse builder, a v2 INFORM is answered
' by the library's own inform reply, and every other type gets a reply with error status 5 and no
' bindings. Each requested OID is looked up first in IndicatorValues, keyed by its second-to-last
' arc, and then in the SystemOIDs table, which is filled on the first GET; GetVariableBinding
' turns what was found into a typed binding. A v3 packet is only traced, and any failure is traced
' and returned as Nothing instead of being thrown.
Option Explicit On
Option Strict Off

Imports SnmpSharpNet
Imports wellevex.PerformanceIndicators
Imports VellaTo
Imports wellevex.Tracing
Imports OEMSettings.ProjectSpecifics

Public Module SNMPAnswer

    ''' <summary>
    ''' Trace Class for capture and processing tracing data.
    ''' This class is only created once in the singleton instance.
    ''' </summary>
    ''' <remarks></remarks>
    Public Trace As New Trace(TraceFacilities.SNMPTraceFacility, TraceSwitches.SNMPTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion)
    ''' <summary>
    ''' The source of indicator values for GET requests. It must be assigned before the first GET
    ''' arrives, because a Nothing here makes the lookup throw, and that request is then answered
    ''' with Nothing.
    ''' </summary>
    Public IndicatorValues As IPerformanceIndicatorValues
    ''' <summary>
    ''' Maps the standard system-group names (sysDescr, sysUpTime, ...) to their OIDs. It stays
    ''' empty until CreateSystemOIDs runs on the first GET. A concurrent dictionary is used because
    ''' the module is shared by every caller.
    ''' </summary>
    Private SystemOIDs As New Concurrent.ConcurrentDictionary(Of String, SnmpSharpNet.Oid)

    ''' <summary>
    ''' Returns Nothing when pkt is Nothing or when any step throws, so the caller must check for
    ''' Nothing before sending a reply.
    ''' </summary>
    Public Function CreateResponse(pkt As SnmpSharpNet.SnmpV1Packet) As SnmpSharpNet.SnmpV1Packet
        Try
            If pkt IsNot Nothing Then
                ' Dumps every incoming binding to the trace before dispatching. A binding whose
                ' Value is Nothing would throw here and turn the whole reply into Nothing.
                Trace.Info("*** PDU count: ", pkt.Pdu.VbCount)
                For Each binding As Vb In pkt.Pdu.VbList
                    Trace.Info("**** Vb oid: ", binding.Oid, " type: ", SnmpConstants.GetTypeName(binding.Value.Type), " value: ", binding.Value)
                Next
                ' Only GET produces real data. Every other PDU type goes to
                ' CreateV1NotSupportedResponse, which reads VbList(0); an empty binding list
                ' therefore throws, and the Catch returns Nothing.
                Select Case pkt.Pdu.Type
                    Case PduType.V1Trap
                        Trace.Info("** SNMPv1 TRAP")
                        'Return a NotSupported response
                        Return CreateV1NotSupportedResponse(pkt.Pdu.VbList(0).Oid, pkt.Pdu.RequestId, pkt.Pdu.Type)
                    Case PduType.Inform
                        Trace.Info("** SNMPv1 INFORM")
                        Trace.Info("*** sysUpTime: ", pkt.Pdu.TrapSysUpTime, " trapObjectID: ", pkt.Pdu.TrapObjectID)
                        'Return a NotSupported response
                        Return CreateV1NotSupportedResponse(pkt.Pdu.VbList(0).Oid, pkt.Pdu.RequestId, pkt.Pdu.Type)
                    Case PduType.Get
                        Trace.Info("** SNMPv1 GET")
                        Trace.Info("Request: ", pkt)
                        Return CreateV1GetResponse(pkt.Pdu.VbList, pkt.Pdu.RequestId)
                    Case PduType.GetBulk
                        Trace.Info("** SNMPv1 GETBULK")
                        Return CreateV1NotSupportedResponse(pkt.Pdu.VbList(0).Oid, pkt.Pdu.RequestId, pkt.Pdu.Type)
                    Case PduType.GetNext
                        Trace.Info("** SNMPv1 GETNEXT")
                        Return CreateV1NotSupportedResponse(pkt.Pdu.VbList(0).Oid, pkt.Pdu.RequestId, pkt.Pdu.Type)
                    Case PduType.Report
                        Trace.Info("** SNMPv1 REPORT")
                        Return CreateV1NotSupportedResponse(pkt.Pdu.VbList(0).Oid, pkt.Pdu.RequestId, pkt.Pdu.Type)
                    Case PduType.Response
                        Trace.Info("** SNMPv1 RESPONSE")
                        Trace.Info("*** sysUpTime: ", pkt.Pdu.TrapSysUpTime, " trapObjectID: ", pkt.Pdu.TrapObjectID)
                        Return CreateV1NotSupportedResponse(pkt.Pdu.VbList(0).Oid, pkt.Pdu.RequestId, pkt.Pdu.Type)
                    Case PduType.Set
                        Trace.Info("** SNMPv1 SET")
                        Return CreateV1NotSupportedResponse(pkt.Pdu.VbList(0).Oid, pkt.Pdu.RequestId, pkt.Pdu.Type)
                    Case Else
                        Trace.Info("Invalid SNMPv1 packet")
                        Return CreateV1NotSupportedResponse(pkt.Pdu.VbList(0).Oid, pkt.Pdu.RequestId, pkt.Pdu.Type)
                End Select
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the v1 reply for a GET, one binding per requested OID in request order. The loop
    ''' stops at the first OID that cannot be answered. Bindings appended before that point stay in
    ''' the reply, and the error status is left set.
    ''' </summary>
    Private Function CreateV1GetResponse(VbList As VbCollection, RequestID As Integer) As SnmpSharpNet.SnmpV1Packet
        Try
            ' Lazy initialisation. The system OID table is filled only here and in the v2 builder,
            ' so GetVariableBinding sees an empty table until the first GET of either version has
            ' run.
            If SystemOIDs.Count = 0 Then
                CreateSystemOIDs()
            End If
            Dim response As New SnmpSharpNet.SnmpV1Packet
            With response
                ' The reply always carries the configured community from ServerData, whatever
                ' community the request used.
                .Community.Set(ServerData.SNMPComunity)
                .Pdu.Set(New SnmpSharpNet.Pdu(PduType.Response))
                .Pdu.Type = PduType.Response
                For Each requested As Vb In VbList
                    Dim OID As SnmpSharpNet.Oid = requested.Oid
                    ' The indicator ID is taken from the OID's second-to-last arc. This happens
                    ' even for system OIDs, so sysUpTime (1.3.6.1.2.1.1.3.0) is first looked up as
                    ' indicator 3.
                    Dim oValue As Object = GetValueFromPerformanceIndicator(OID.ToString)
                    If oValue IsNot Nothing Then
                        'The OID is related to a PerformanceIndicator and we report the value 
                        Dim vbColl As VbCollection = GetVariableBinding(OID, oValue)
                        If vbColl IsNot Nothing Then
                            ' Bindings cannot be appended in place here. The current list is
                            ' concatenated with the new one and wrapped in a fresh collection,
                            ' which preserves request order.
                            .Pdu.SetVbList(New VbCollection(.Pdu.VbList.Concat(vbColl)))
                            .Pdu.ErrorIndex = 0
                        Else
                            .Pdu.ErrorStatus = 5 'reportGeneralError
                        End If
                    Else
                        ' No indicator value was found, so the OID can only be answered if it is
                        ' one of the seven system OIDs. GetVariableBinding is then called with a
                        ' Nothing value and resolves it through the system branch.
                        If SystemOIDs.Count > 0 AndAlso SystemOIDs.Values.Contains(OID) Then
                            'The OID is related to an SNMP System Parameter
                            Dim vbColl As VbCollection = GetVariableBinding(OID, oValue)
                            If vbColl IsNot Nothing Then
                                .Pdu.SetVbList(New VbCollection(.Pdu.VbList.Concat(vbColl)))
                                .Pdu.ErrorIndex = 0
                            Else
                                .Pdu.ErrorStatus = 5 'reportGeneralError
                            End If
                        Else
                            .Pdu.ErrorStatus = 2 'noSuchName
                        End If
                    End If
                    ' A single failing OID ends the scan. The remaining requested bindings are
                    ' never looked up.
                    If .Pdu.ErrorStatus <> 0 Then Exit For
                Next
                ' The request ID is copied last so the manager can match this reply to its
                ' request.
                .Pdu.RequestId = RequestID
            End With
            Trace.Info("Response: ", response)
            Return response
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Builds a bare v1 reply with the configured community, error status 5 and the caller's
    ''' request ID. It adds no variable bindings.
    ''' </summary>
    Private Function CreateV1NotSupportedResponse(OID As SnmpSharpNet.Oid, RequestID As Integer, Pdu As PduType) As SnmpSharpNet.SnmpV1Packet
        Try
            Dim response As New SnmpSharpNet.SnmpV1Packet
            With response
                .Community.Set(ServerData.SNMPComunity)
                .Pdu.Set(New SnmpSharpNet.Pdu(PduType.Response))
                .Pdu.Type = PduType.Response
                .Pdu.ErrorStatus = 5 'reportGeneralError
                .Pdu.RequestId = RequestID
            End With
            Trace.Info("Response: ", response)
            Return response
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' The v2 counterpart of the v1 dispatcher. It has the same tracing, the same
    ''' Nothing-on-failure rule and the same VbList(0) requirement on the not-supported paths.
    ''' </summary>
    Public Function CreateResponse(pkt As SnmpSharpNet.SnmpV2Packet) As SnmpSharpNet.SnmpV2Packet
        Try
            If pkt IsNot Nothing Then
                Trace.Info("*** PDU count: ", pkt.Pdu.VbCount)
                For Each binding As Vb In pkt.Pdu.VbList
                    Trace.Info("**** Vb oid: ", binding.Oid, " type: ", SnmpConstants.GetTypeName(binding.Value.Type), " value: ", binding.Value)
                Next
                Select Case pkt.Pdu.Type
                    Case PduType.V1Trap
                        Trace.Info("** SNMPv2 TRAP")
                        'Return a NotSupported response
                        Return CreateV2NotSupportedResponse(pkt.Pdu.VbList(0).Oid, pkt.Pdu.RequestId, pkt.Pdu.Type)
                    Case PduType.V2Trap
                        Trace.Info("** SNMPv2 TRAPV2")
                        Trace.Info("*** sysUpTime: ", pkt.Pdu.TrapSysUpTime, " trapObjectID: ", pkt.Pdu.TrapObjectID)
                        'Return a NotSupported response
                        Return CreateV2NotSupportedResponse(pkt.Pdu.VbList(0).Oid, pkt.Pdu.RequestId, pkt.Pdu.Type)
                    Case PduType.Inform
                        Trace.Info("** SNMPv2 INFORM")
                        Trace.Info("*** sysUpTime: ", pkt.Pdu.TrapSysUpTime, " trapObjectID: ", pkt.Pdu.TrapObjectID)
                        ' INFORM is the only non-GET type that gets a real answer. The library
                        ' builds the reply from the incoming packet itself, so no community or
                        ' bindings are set here.
                        Return pkt.BuildInformResponse
                    Case PduType.Get
                        Trace.Info("** SNMPv2 GET")
                        Trace.Info("Request: ", pkt)
                        Return CreateV2GetResponse(pkt.Pdu.VbList, pkt.Pdu.RequestId)
                    Case PduType.GetBulk
                        Trace.Info("** SNMPv2 GETBULK")
                        Return CreateV2NotSupportedResponse(pkt.Pdu.VbList(0).Oid, pkt.Pdu.RequestId, pkt.Pdu.Type)
                    Case PduType.GetNext
                        Trace.Info("** SNMPv2 GETNEXT")
                        Return CreateV2NotSupportedResponse(pkt.Pdu.VbList(0).Oid, pkt.Pdu.RequestId, pkt.Pdu.Type)
                    Case PduType.Report
                        Trace.Info("** SNMPv2 REPORT")
                        Return CreateV2NotSupportedResponse(pkt.Pdu.VbList(0).Oid, pkt.Pdu.RequestId, pkt.Pdu.Type)
                    Case PduType.Response
                        Trace.Info("** SNMPv2 RESPONSE")
                        Trace.Info("*** sysUpTime: ", pkt.Pdu.TrapSysUpTime, " trapObjectID: ", pkt.Pdu.TrapObjectID)
                        Return CreateV2NotSupportedResponse(pkt.Pdu.VbList(0).Oid, pkt.Pdu.RequestId, pkt.Pdu.Type)
                    Case PduType.Set
                        Trace.Info("** SNMPv2 SET")
                        Return CreateV2NotSupportedResponse(pkt.Pdu.VbList(0).Oid, pkt.Pdu.RequestId, pkt.Pdu.Type)
                    Case Else
                        Trace.Info("Invalid SNMPv2 packet")
                        Return CreateV2NotSupportedResponse(pkt.Pdu.VbList(0).Oid, pkt.Pdu.RequestId, pkt.Pdu.Type)
                End Select
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Same algorithm as CreateV1GetResponse, producing a v2 packet. Any change to the lookup order
    ''' or to the stop-on-error rule should be made in both builders.
    ''' </summary>
    Private Function CreateV2GetResponse(VbList As VbCollection, RequestID As Integer) As SnmpSharpNet.SnmpV2Packet
        Try
            If SystemOIDs.Count = 0 Then
                CreateSystemOIDs()
            End If
            Dim response As New SnmpSharpNet.SnmpV2Packet
            With response
                .Community.Set(ServerData.SNMPComunity)
                .Pdu.Set(New SnmpSharpNet.Pdu(PduType.Response))
                .Pdu.Type = PduType.Response
                For Each requested As Vb In VbList
                    Dim OID As SnmpSharpNet.Oid = requested.Oid
                    Dim oValue As Object = GetValueFromPerformanceIndicator(OID.ToString)
                    If oValue IsNot Nothing Then
                        'The OID is related to a PerformanceIndicator and we report the value 
                        Dim vbColl As VbCollection = GetVariableBinding(OID, oValue)
                        If vbColl IsNot Nothing Then
                            .Pdu.SetVbList(New VbCollection(.Pdu.VbList.Concat(vbColl)))
                            .Pdu.ErrorIndex = 0
                        Else
                            .Pdu.ErrorStatus = 5 'reportGeneralError
                        End If
                    Else
                        If SystemOIDs.Count > 0 AndAlso SystemOIDs.Values.Contains(OID) Then
                            'The OID is related to an SNMP System Parameter
                            Dim vbColl As VbCollection = GetVariableBinding(OID, oValue)
                            If vbColl IsNot Nothing Then
                                .Pdu.SetVbList(New VbCollection(.Pdu.VbList.Concat(vbColl)))
                                .Pdu.ErrorIndex = 0
                            Else
                                .Pdu.ErrorStatus = 5 'reportGeneralError
                            End If
                        Else
                            .Pdu.ErrorStatus = 2 'noSuchName
                        End If
                    End If
                    If .Pdu.ErrorStatus <> 0 Then Exit For
                Next
                .Pdu.RequestId = RequestID
            End With
            Trace.Info("Response: ", response)
            Return response
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Bare v2 reply with error status 5, the configured community and the caller's request ID, and
    ''' no bindings.
    ''' </summary>
    Private Function CreateV2NotSupportedResponse(OID As SnmpSharpNet.Oid, RequestID As Integer, Pdu As PduType) As SnmpSharpNet.SnmpV2Packet
        Try
            Dim response As New SnmpSharpNet.SnmpV2Packet
            With response
                .Community.Set(ServerData.SNMPComunity)
                .Pdu.Set(New SnmpSharpNet.Pdu(PduType.Response))
                .Pdu.Type = PduType.Response
                .Pdu.ErrorStatus = 5 'reportGeneralError
                .Pdu.RequestId = RequestID
            End With
            Trace.Info("Response: ", response)
            Return response
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' SNMP v3 is never answered. The packet is only traced, and the result is always Nothing.
    ''' </summary>
    Public Function CreateResponse(pkt As SnmpSharpNet.SnmpV3Packet) As SnmpSharpNet.SnmpV3Packet
        Try
            If pkt IsNot Nothing Then
                Trace.Info("*** PDU count: ", pkt.Pdu.VbCount)
                'The following is not supported
                Trace.Info("SNMP V3 not supported")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Answers a single OID in a v3 packet under the security name "initial". Unlike the v1 and v2
    ''' builders, it replaces the binding list instead of appending to it, and it does not consult
    ''' the system OID table.
    ''' </summary>
    Private Function Createv3GetResponse(RequestID As Integer, OID As SnmpSharpNet.Oid) As SnmpSharpNet.SnmpV3Packet
        Try
            Dim response As New SnmpSharpNet.SnmpV3Packet
            With response
                .USM.SecurityName.Set("initial")
                .Pdu.Set(New SnmpSharpNet.Pdu(PduType.Response))
                .Pdu.Type = PduType.Response
                Dim oValue As Object = GetValueFromPerformanceIndicator(OID.ToString)
                If oValue IsNot Nothing Then
                    'The OID is related to a PerformanceIndicator and we report the value 
                    Dim vbColl As VbCollection = GetVariableBinding(OID, oValue)
                    If vbColl IsNot Nothing Then
                        .Pdu.SetVbList(vbColl)
                        .Pdu.ErrorIndex = 0
                    Else
                        .Pdu.ErrorStatus = 5 'reportGeneralError
                    End If
                Else
                    .Pdu.ErrorStatus = 2 'noSuchName
                End If
                .Pdu.RequestId = RequestID
            End With
            Trace.Info("Response: ", response)
            Return response
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Check the OID for the request to build the correct Variable Binding
    ''' </summary>
    ''' <param name="OID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetVariableBinding(OID As SnmpSharpNet.Oid, Value As Object) As SnmpSharpNet.VbCollection
        ' Returning Nothing means the OID is unknown or has no value. On an exception the Catch
        ' falls through and the collection built so far, normally empty, is returned instead.
        Dim vbColl As New SnmpSharpNet.VbCollection
        Try
            If OID IsNot Nothing Then
                ' The customer subtree is the fixed enterprise prefix followed by
                ' ProjectConstants.SNMPCustomerID. Only OIDs underneath it are treated as
                ' indicator OIDs.
                Dim projectRootOID As New SnmpSharpNet.Oid(String.Format("{0}.{1}", "1.3.6.1.4.1.40594", ProjectConstants.SNMPCustomerID))
                If projectRootOID.IsRootOf(OID) Then
                    If Value IsNot Nothing Then
                        ' The match is on the runtime type of the boxed value. Integral values are
                        ' turned into a string and parsed back as an SNMP UInteger32.
                        Select Case Value.GetType
                            Case GetType(Integer)
                                vbColl.Add(OID, New SnmpSharpNet.UInteger32(CType(Value, String)))
                            Case GetType(Short)
                                vbColl.Add(OID, New SnmpSharpNet.UInteger32(CType(Value, String)))
                            Case GetType(Int32)
                                vbColl.Add(OID, New SnmpSharpNet.UInteger32(CType(Value, String)))
                            Case GetType(Int64)
                                vbColl.Add(OID, New SnmpSharpNet.UInteger32(CType(Value, String)))
                            Case GetType(Long)
                                vbColl.Add(OID, New SnmpSharpNet.UInteger32(CType(Value, String)))
                            Case GetType(TimeSpan)
                                Dim span As TimeSpan = CType(Value, TimeSpan)
                                ' TimeTicks count hundredths of a second. For example, a span of
                                ' 2.5 s is 2500 ms, which divided by 10 gives 250 ticks. Math.Abs
                                ' turns a negative span into a positive count.
                                vbColl.Add(OID, New SnmpSharpNet.TimeTicks(CType(Math.Abs(span.TotalMilliseconds / 10), String)))
                            Case Else
                                ' Any other type, such as String or Double, is converted to text
                                ' with late-bound CType and sent as an OctetString.
                                vbColl.Add(OID, New SnmpSharpNet.OctetString(CType(Value, String)))
                        End Select
                    Else
                        'The value of the PerformanceIndicator is not known
                        Return Nothing
                    End If
                Else
                    ' Outside the customer subtree, only the seven system OIDs are answered. They
                    ' are matched by scanning the table for the entry whose value equals the
                    ' requested OID.
                    If SystemOIDs.Values.Contains(OID) Then
                        For Each oidkey As KeyValuePair(Of String, SnmpSharpNet.Oid) In SystemOIDs
                            If oidkey.Value = OID Then
                                Trace.Info("SNMP System OID requested: ", oidkey.Key.PadRight(15), OID)
                                Select Case oidkey.Key
                                    Case "sysUpTime"
                                        ' Uptime counts from ServerData.StartTime in hundredths of
                                        ' a second. For example, 90 s after start gives 90000 ms /
                                        ' 10 = 9000 ticks.
                                        Dim Value2 As UInt32 = CInt((wellevex.ServerTime.Now - ServerData.StartTime).TotalMilliseconds / 10)
                                        vbColl.Add(OID, New SnmpSharpNet.TimeTicks(Value2))
                                    Case "sysDescr"
                                        vbColl.Add(OID, New SnmpSharpNet.OctetString(String.Format("My Contact Center [{0}]", ServerData.Version)))
                                    Case "sysObjectID"
                                        ' sysObjectID is reported as the text of the customer root
                                        ' OID, sent as an OctetString and not as an OID value.
                                        vbColl.Add(OID, New SnmpSharpNet.OctetString(String.Format("{0}.{1}", "1.3.6.1.4.1.40594", ProjectConstants.SNMPCustomerID)))
                                    Case "sysContact"
                                        vbColl.Add(OID, New SnmpSharpNet.OctetString(ServerData.SNMPContact))
                                    Case "sysName"
                                        vbColl.Add(OID, New SnmpSharpNet.OctetString(System.Environment.MachineName))
                                    Case "sysLocation"
                                        vbColl.Add(OID, New SnmpSharpNet.OctetString(ServerData.SNMPLocation))
                                    Case "sysServices"
                                        Dim processlist As String = String.Empty
                                        ' Collects the names of running processes that contain
                                        ' "myContactCenter" into a comma-separated list.
                                        For Each sproc As System.Diagnostics.Process In Process.GetProcesses()
                                            If sproc.ProcessName.Contains("myContactCenter") Then
                                                processlist = processlist & sproc.ProcessName & ", "
                                            End If
                                        Next
                                        ' Removes the trailing ", " left by the loop. For example,
                                        ' "A, B, " becomes "A, B". An empty list has length 0 and
                                        ' is sent as an empty string.
                                        If processlist.Length > 1 Then
                                            processlist = Mid(processlist, 1, processlist.Length - 2)
                                        End If
                                        vbColl.Add(OID, New SnmpSharpNet.OctetString(processlist))
                                End Select
                                ' Each OID appears once in the table, so scanning stops at the
                                ' first match.
                                Exit For
                            End If
                        Next
                    Else
                        'The OID is not in the current Customer
                        'hence is not recognized as part of the OEM MIB
                        Return Nothing
                    End If
                End If
            Else
                'OID Is Nothing
                'As the pdu type Is not known the answer cannot be built properly
                Return Nothing
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return vbColl
    End Function
    ''' <summary>
    ''' Builds a single descriptive text binding. For an OID under the customer root the text names
    ''' the PDU type; any other OID gets a wrong-customer text; and when the OID is Nothing the
    ''' binding is placed on the bare enterprise prefix.
    ''' </summary>
    Private Function GetNotSupportedVariableBinding(OID As SnmpSharpNet.Oid, pdu As SnmpSharpNet.PduType, Indicator As PerformanceIndicator) As SnmpSharpNet.VbCollection
        Dim vbColl As New SnmpSharpNet.VbCollection
        Try
            If OID IsNot Nothing Then
                Dim projectRootOID As New SnmpSharpNet.Oid(String.Format("{0}.{1}", "1.3.6.1.4.1.40594", ProjectConstants.SNMPCustomerID))
                If projectRootOID.IsRootOf(OID) Then
                    Dim Value As Object = Indicator
                    vbColl.Add(OID, New SnmpSharpNet.OctetString(String.Format("Not Supported Request [{0}]", pdu)))
                Else
                    vbColl.Add(OID, New SnmpSharpNet.OctetString("Wrong Customer selected"))
                End If
            Else
                vbColl.Add(New SnmpSharpNet.Oid("1.3.6.1.4.1.40594".ToString), New SnmpSharpNet.OctetString("SNMP V3 Not Supported"))
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return vbColl
    End Function

    ''' <summary>
    ''' Splits the dotted OID and reads its second-to-last arc as the indicator ID. For example,
    ''' "x.y.12.0" gives 12. An arc that is not numeric, or an OID with fewer than two parts,
    ''' throws, and the calling builder's Catch returns Nothing.
    ''' </summary>
    Private Function GetValueFromPerformanceIndicator(OID As String) As Object
        Dim indicatorID As Integer = -1
        Dim parts As String() = OID.Split(".")
        'Indicator ID is the before last
        indicatorID = CType(parts(parts.Count - 2), Integer)
        Return IndicatorValues.GetValue(indicatorID)
    End Function

    ''' <summary>
    ''' Rebuilds the table with the seven standard system-group OIDs. It is cleared first so that a
    ''' repeated call cannot leave stale entries behind.
    ''' </summary>
    Private Sub CreateSystemOIDs()
        SystemOIDs.Clear()
        SystemOIDs.TryAdd("sysDescr", New SnmpSharpNet.Oid("1.3.6.1.2.1.1.1.0"))
        SystemOIDs.TryAdd("sysObjectID", New SnmpSharpNet.Oid("1.3.6.1.2.1.1.2.0"))
        SystemOIDs.TryAdd("sysUpTime", New SnmpSharpNet.Oid("1.3.6.1.2.1.1.3.0"))
        SystemOIDs.TryAdd("sysContact", New SnmpSharpNet.Oid("1.3.6.1.2.1.1.4.0"))
        SystemOIDs.TryAdd("sysName", New SnmpSharpNet.Oid("1.3.6.1.2.1.1.5.0"))
        SystemOIDs.TryAdd("sysLocation", New SnmpSharpNet.Oid("1.3.6.1.2.1.1.6.0"))
        SystemOIDs.TryAdd("sysServices", New SnmpSharpNet.Oid("1.3.6.1.2.1.1.7.0"))

    End Sub


End Module
