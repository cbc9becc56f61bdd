' Lists alarms for the alarm admin side, taking currently open alarms from an in-memory dictionary
' and closed ones from the AlarmTracking table. Each result is a Struct_Alarm. Open alarms come
' straight from ActiveAlarms. Closed alarms are rebuilt field by field from the table, and their
' severity and performance indicator ID are matched by name against SeverityAdminTasks and
' PerformanceIndicatorAdminTasks. Errors are traced through AlarmTrace, and the method returns
' whatever list was built up to that point.
Imports wellevex.PerformanceIndicators
Imports VellaTo.AlarmSystem

Public Module AlarmAdminTasks

    ''' <summary>
    ''' Shared dictionary of the alarms that are currently open, keyed by a string. It is read here
    ''' and can be written concurrently from elsewhere.
    ''' </summary>
    Public ReadOnly ActiveAlarms As New Concurrent.ConcurrentDictionary(Of String, Alarm)

    Public Function GetActiveAlarmsList() As List(Of Struct_Alarm)
        Dim Alarms As New List(Of Struct_Alarm)
        Try
            ' Values returns a snapshot of the dictionary, so alarms added or removed during the
            ' loop do not break the enumeration. Each Alarm is stored in the list as a
            ' Struct_Alarm.
            For Each NewAlarm As Alarm In ActiveAlarms.Values
                Alarms.Add(NewAlarm)
            Next
        Catch ex As Exception
            AlarmTrace.Error(ex)
        End Try

        Return Alarms
    End Function

    Public Function GetClosedAlarmsList(Count As Integer, UptoSeverityLevel As Integer) As List(Of Struct_Alarm)
        Dim Alarms As New List(Of Struct_Alarm)

        Try
            ' A Count of zero means the caller gave no limit, so the default of 50 is used.
            If Count = 0 Then Count = 50

            Using Connection As New SqlClient.SqlConnection(SQLConnectionString)
                Connection.Open()
                If Connection.State = ConnectionState.Open Then
                    ' Every row is read, newest RaiseTime first. Severity filtering happens in the
                    ' loop below, so Count limits only the rows that pass the filter, not the rows
                    ' scanned.
                    Dim Command As New SqlClient.SqlCommand("select  * from AlarmTracking order by RaiseTime desc", Connection)
                    Command.CommandTimeout = SQLCommandTimeout
                    Dim ClAlarm As SqlClient.SqlDataReader = Command.ExecuteReader
                    Dim Cnt As Integer = 0
                    While ClAlarm.Read
                        Dim NewAlarm As New Struct_Alarm
                        Try
                            ' The severity is matched by its name in the SeverityName column. When
                            ' no configured severity has that name, FirstOrDefault gives Nothing.
                            NewAlarm.Severity = SeverityAdminTasks.Severities.Values.Where(Function(SEV) SEV.Name = ClAlarm("SeverityName")).FirstOrDefault
                        Catch ex As Exception
                            NewAlarm.Severity = Nothing
                        End Try
                        ' UptoSeverityLevel is a minimum. With UptoSeverityLevel = 3, a row whose
                        ' severity value is 2 is skipped and does not count toward Count.
                        If NewAlarm.Severity.Severity >= UptoSeverityLevel Then
                            If Not IsDBNull(ClAlarm("ChangeTime")) Then
                                NewAlarm.ChangeTime = CDate(ClAlarm("ChangeTime"))
                            Else
                                NewAlarm.ChangeTime = Nothing
                            End If
                            If Not IsDBNull(ClAlarm("CloseTime")) Then
                                NewAlarm.CloseTime = CDate(ClAlarm("CloseTime"))
                            Else
                                NewAlarm.CloseTime = Nothing
                            End If
                            If Not IsDBNull(ClAlarm("RaiseTime")) Then
                                NewAlarm.RaiseTime = CDate(ClAlarm("RaiseTime"))
                            Else
                                NewAlarm.RaiseTime = Nothing
                            End If
                            NewAlarm.Name = ClAlarm("Name")
                            If Not IsDBNull(ClAlarm("OriginatorName")) Then
                                NewAlarm.SourceName = ClAlarm("OriginatorName")
                            Else
                                NewAlarm.SourceName = String.Empty
                            End If
                            If Not IsDBNull(ClAlarm("OriginatorType")) Then
                                NewAlarm.Type = 0
                                ' The OriginatorType text is compared with each enum member's
                                ' name. The first match wins, and a name that matches no member
                                ' leaves Type at 0.
                                For Each TP As VellaTo.AlarmSystem.PerformanceIndicatorType In System.Enum.GetValues(GetType(VellaTo.AlarmSystem.PerformanceIndicatorType))
                                    If TP.ToString = ClAlarm("OriginatorType") Then
                                        NewAlarm.Type = TP
                                        Exit For
                                    End If
                                Next
                            Else
                                NewAlarm.Type = 0
                            End If
                            If Not IsDBNull(ClAlarm("OriginatorID")) Then
                                NewAlarm.SourceID = ClAlarm("OriginatorID")
                            Else
                                NewAlarm.SourceID = String.Empty
                            End If
                            Try
                                ' The indicator is found by matching the alarm name. If no
                                ' indicator has that name, FirstOrDefault returns Nothing, reading
                                ' .ID throws, and the catch sets -1.
                                NewAlarm.PerformanceIndicatorID = PerformanceIndicatorAdminTasks.GetPerformanceIndicators.Where(Function(PerID) PerID.Name = NewAlarm.Name).FirstOrDefault.ID
                            Catch ex As Exception
                                NewAlarm.PerformanceIndicatorID = -1
                            End Try
                            Alarms.Add(NewAlarm)
                            Cnt += 1
                        End If
                        ' The check runs after every row read, whether or not the row was kept.
                        ' With Count = 50 the loop stops after the 50th kept alarm. A negative
                        ' Count stops it after the first row.
                        If Cnt >= Count Then Exit While
                    End While
                End If
            End Using

        Catch ex As Exception
            AlarmTrace.Error(ex)
        End Try
        Return Alarms
    End Function

End Module
