' Handles an administrator's database cleanup request. CleanDB deletes tracking rows whose start
' time is at or before the requested cutoff, either across all rows or only for the skill,
' language and agent ids carried in the message, and then replies with per-category and total
' counts of deleted rows. Each DELETE runs on its own short-lived connection inside its own Try,
' so a failing statement is traced and the remaining ones still run. Before every DELETE,
' WriteCleanUPStatementToDB inserts an audit row on a separate connection, giving one audit row
' per attempted statement.
Imports VellaTo.GeneralMessaging
Imports CCServer.ServerDataAdminTasks
Imports wellevex.Messaging
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports myCCReport
Imports OSVersionLib
Imports System.Xml.XPath
Imports Microsoft.Win32
Imports DevExpress.XtraReports.UI
Imports VellaTo.ChatMessaging
Imports VellaTo.CaseHistory
Imports wellevex.Messaging.MessageBase
Imports CCTwitter.Messaging
Imports System.Net.Mail
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports Microsoft.AspNet.SignalR
Imports System.Security.Cryptography
Imports wellevex.Tickets.Messages
Imports System.Globalization.CharUnicodeInfo
Imports wellevex.Tickets
Imports MimeMessageCreator
Imports MimeKit
Imports MimeKit.Text
Imports MailKit
Imports MailKit.Net.Smtp
Imports MailKit.Net.Pop3
Imports DevExpress.XtraScheduler
Imports VellaTo.StatisticsMessaging
Imports wellevex.Messaging.Serializer

Partial Class Administration
    Inherits Struct_Administrator
    Implements IHandleMessage

    ''' <summary>
    ''' cleans the Database with the given message parameters
    ''' </summary>
    Private Sub CleanDB(ByVal Message As MSG_Clean_Database)
        ' The outer Try only catches what the inner per-statement Try blocks do not, such as a
        ' failure while building or sending the result message; in that case no reply is sent.
        Try

            ' The counters on this result start at the result type's initial values and only grow
            ' by the ExecuteNonQuery counts of statements that actually ran. A failed statement
            ' adds nothing, so the totals reflect rows really removed, not rows requested.
            Dim ResponseMsg As New MSG_Clean_DatabaseResult
            ' Captured once per request and passed to every audit row, so all statements issued
            ' for one cleanup share the same issue time and can be grouped together in
            ' DBCleanupTracking.
            Dim StartTime As DateTime = wellevex.ServerTime.Now
            ' Date-only mode ignores the Skills, Languages and Agents lists entirely and clears
            ' the three tracking tables up to the cutoff. Only Total is incremented on this path;
            ' the Skills, Languages and Agents counters keep their initial values.
            If Message.IsDeleteOnDateOnly = True Then

                'delete agent tracking data (detailed)
                Try
                    ' A fresh command and connection are created per statement and torn down in
                    ' the Finally below, so no connection state is shared between the deletes.
                    Dim objSQLCommand As New SqlClient.SqlCommand
                    Dim objSQLConnection As New SqlClient.SqlConnection(GlobalElements.SQLConnectionString)

                    ' The comparison is inclusive: a row whose StartTime equals DeleteStartTime
                    ' exactly is also removed.
                    objSQLCommand.CommandText = "DELETE FROM AgentTrackingDetails where StartTime <= @TIME"
                    ' A CommandTimeout of zero makes ADO.NET wait without limit, because deleting
                    ' a long history from these tables can run far longer than the default command
                    ' timeout.
                    objSQLCommand.CommandTimeout = 0
                    objSQLCommand.Parameters.Add("@TIME", SqlDbType.DateTime)
                    ' The cutoff is bound as a parameter of type SqlDbType.DateTime, whose range
                    ' starts in 1753; an earlier value makes ExecuteNonQuery throw, and the Catch
                    ' below only traces it.
                    objSQLCommand.Parameters("@TIME").Value = Message.DeleteStartTime

                    Try
                        ' Open throws on failure, so the State check that follows only guards
                        ' against a connection that returned without being open. In that case the
                        ' statement is silently skipped, and neither an audit row nor a count is
                        ' written.
                        objSQLConnection.Open()

                        If objSQLConnection.State = ConnectionState.Open Then
                            objSQLCommand.Connection = objSQLConnection

                            'log cleanup operation
                            WriteCleanUPStatementToDB(objSQLCommand.CommandText, Message.DeleteStartTime, StartTime)

                            ' Runs after the audit insert, so a logged statement may still fail
                            ' here; the audit row stays, because nothing in this code wraps both
                            ' in one transaction.
                            ResponseMsg.Total += objSQLCommand.ExecuteNonQuery()

                        End If

                    Finally
                        ' The Finally runs whether ExecuteNonQuery succeeds or throws, so the
                        ' connection is always closed before the next statement opens its own.
                        objSQLCommand.Dispose()
                        objSQLConnection.Close()
                        objSQLConnection.Dispose()
                    End Try

                Catch ex As Exception
                    ' Errors are traced and swallowed so the next DELETE still runs; the client
                    ' only sees them as a smaller Total.
                    GlobalElements.AdminTrace.Error(TraceHead, ex)
                End Try

                'delete conversation tracking data (statistics)
                Try
                    Dim objSQLCommand As New SqlClient.SqlCommand
                    Dim objSQLConnection As New SqlClient.SqlConnection(GlobalElements.SQLConnectionString)

                    ' The statistics table is filtered on its own ConversationStartTime column,
                    ' while the details table uses ConversationStart; both use the same cutoff
                    ' value.
                    objSQLCommand.CommandText = "DELETE FROM ConversationTrackingStatistics where ConversationStartTime <= @TIME"
                    objSQLCommand.CommandTimeout = 0
                    objSQLCommand.Parameters.Add("@TIME", SqlDbType.DateTime)
                    objSQLCommand.Parameters("@TIME").Value = Message.DeleteStartTime

                    Try
                        objSQLConnection.Open()

                        If objSQLConnection.State = ConnectionState.Open Then
                            objSQLCommand.Connection = objSQLConnection

                            'log cleanup operation
                            WriteCleanUPStatementToDB(objSQLCommand.CommandText, Message.DeleteStartTime, StartTime)

                            ' Adds this table's count to the same running Total, so Total is the
                            ' sum over all three tables. For example, 120 + 40 + 300 deleted rows
                            ' gives Total = 360.
                            ResponseMsg.Total += objSQLCommand.ExecuteNonQuery()

                        End If

                    Finally
                        objSQLCommand.Dispose()
                        objSQLConnection.Close()
                        objSQLConnection.Dispose()
                    End Try

                Catch ex As Exception
                    GlobalElements.AdminTrace.Error(TraceHead, ex)
                End Try

                'delete conversation tracking data (all)
                Try
                    Dim objSQLCommand As New SqlClient.SqlCommand
                    Dim objSQLConnection As New SqlClient.SqlConnection(GlobalElements.SQLConnectionString)

                    ' This third statement is independent of the first two; a failure in either
                    ' earlier block does not stop it from running.
                    objSQLCommand.CommandText = "DELETE FROM ConversationTrackingDetails where ConversationStart <= @TIME"
                    objSQLCommand.CommandTimeout = 0
                    objSQLCommand.Parameters.Add("@TIME", SqlDbType.DateTime)
                    objSQLCommand.Parameters("@TIME").Value = Message.DeleteStartTime

                    Try
                        objSQLConnection.Open()

                        If objSQLConnection.State = ConnectionState.Open Then

                            objSQLCommand.Connection = objSQLConnection

                            'log cleanup operation
                            WriteCleanUPStatementToDB(objSQLCommand.CommandText, Message.DeleteStartTime, StartTime)

                            ' Last increment on the date-only path; execution then continues
                            ' straight to the reply.
                            ResponseMsg.Total += objSQLCommand.ExecuteNonQuery()

                        End If

                    Finally
                        objSQLCommand.Dispose()
                        objSQLConnection.Close()
                        objSQLConnection.Dispose()
                    End Try

                Catch ex As Exception
                    GlobalElements.AdminTrace.Error(TraceHead, ex)
                End Try
            Else

                ' Filtered mode: the skill, language and agent blocks are checked independently
                ' and can all run for one request. A Nothing or empty list skips its block, so a
                ' request with all three empty deletes nothing and still gets a reply.
                If Message.Skills IsNot Nothing AndAlso Message.Skills.Count > 0 Then 'delete by skill selection

                    'delete agent tracking data (detailed) (agents)
                    Try
                        Dim objSQLCommand As New SqlClient.SqlCommand
                        Dim objSQLConnection As New SqlClient.SqlConnection(GlobalElements.SQLConnectionString)

                        ' The id list from IDList is spliced into the statement text rather than
                        ' bound as a parameter, so the exact id set appears in the audited SQL
                        ' text. Only rows matching both the cutoff and one of the skill ids are
                        ' removed.
                        objSQLCommand.CommandText = "DELETE FROM AgentTrackingDetails where StartTime <= @TIME and SkillID in (" & IDList(Message.Skills, True) & ")"
                        objSQLCommand.CommandTimeout = 0
                        objSQLCommand.Parameters.Add("@TIME", SqlDbType.DateTime)
                        objSQLCommand.Parameters("@TIME").Value = Message.DeleteStartTime

                        Try
                            objSQLConnection.Open()

                            If objSQLConnection.State = ConnectionState.Open Then
                                objSQLCommand.Connection = objSQLConnection

                                'log cleanup operation
                                WriteCleanUPStatementToDB(objSQLCommand.CommandText, Message.DeleteStartTime, StartTime)

                                ' Each deleted count goes to both the category counter and Total.
                                ' For example, skill deletes of 10, 5 and 20 rows give Skills = 35
                                ' and Total = 35.
                                Dim Deleted As Integer = objSQLCommand.ExecuteNonQuery()
                                ResponseMsg.Skills += Deleted
                                ResponseMsg.Total += Deleted
                            End If

                        Finally
                            objSQLCommand.Dispose()
                            objSQLConnection.Close()
                            objSQLConnection.Dispose()
                        End Try


                    Catch ex As Exception
                        GlobalElements.AdminTrace.Error(TraceHead, ex)
                    End Try

                    'delete conversation tracking data (statistics)
                    Try
                        Dim objSQLCommand As New SqlClient.SqlCommand
                        Dim objSQLConnection As New SqlClient.SqlConnection(GlobalElements.SQLConnectionString)

                        ' Same cutoff and skill filter applied to the statistics table; its count
                        ' is added to the skill counter like the other two statements in this
                        ' block.
                        objSQLCommand.CommandText = "DELETE FROM ConversationTrackingStatistics where ConversationStartTime <= @TIME and SkillID in (" & IDList(Message.Skills, True) & ")"
                        objSQLCommand.CommandTimeout = 0
                        objSQLCommand.Parameters.Add("@TIME", SqlDbType.DateTime)
                        objSQLCommand.Parameters("@TIME").Value = Message.DeleteStartTime

                        Try
                            objSQLConnection.Open()

                            If objSQLConnection.State = ConnectionState.Open Then
                                objSQLCommand.Connection = objSQLConnection

                                'log cleanup operation
                                WriteCleanUPStatementToDB(objSQLCommand.CommandText, Message.DeleteStartTime, StartTime)

                                Dim Deleted As Integer = objSQLCommand.ExecuteNonQuery()
                                ResponseMsg.Skills += Deleted
                                ResponseMsg.Total += Deleted
                            End If

                        Finally
                            objSQLCommand.Dispose()
                            objSQLConnection.Close()
                            objSQLConnection.Dispose()
                        End Try


                    Catch ex As Exception
                        GlobalElements.AdminTrace.Error(TraceHead, ex)
                    End Try

                    'delete conversation tracking data (all)
                    Try
                        Dim objSQLCommand As New SqlClient.SqlCommand
                        Dim objSQLConnection As New SqlClient.SqlConnection(GlobalElements.SQLConnectionString)

                        ' Last of the three skill-filtered deletes; after it, Skills holds the sum
                        ' over the three tables for this category.
                        objSQLCommand.CommandText = "DELETE FROM ConversationTrackingDetails where ConversationStart <= @TIME and SkillID in (" & IDList(Message.Skills, True) & ")"
                        objSQLCommand.CommandTimeout = 0
                        objSQLCommand.Parameters.Add("@TIME", SqlDbType.DateTime)
                        objSQLCommand.Parameters("@TIME").Value = Message.DeleteStartTime

                        Try
                            objSQLConnection.Open()

                            If objSQLConnection.State = ConnectionState.Open Then
                                objSQLCommand.Connection = objSQLConnection

                                'log cleanup operation
                                WriteCleanUPStatementToDB(objSQLCommand.CommandText, Message.DeleteStartTime, StartTime)

                                Dim Deleted As Integer = objSQLCommand.ExecuteNonQuery()
                                ResponseMsg.Skills += Deleted
                                ResponseMsg.Total += Deleted
                            End If

                        Finally
                            objSQLCommand.Dispose()
                            objSQLConnection.Close()
                            objSQLConnection.Dispose()
                        End Try


                    Catch ex As Exception
                        GlobalElements.AdminTrace.Error(TraceHead, ex)
                    End Try

                End If

                ' Runs after the skill block, so rows already removed by skill are gone and cannot
                ' be counted again. Continuing the example: language deletes of 3, 0 and 2 give
                ' Languages = 5 and raise Total from 35 to 40.
                If Message.Languages IsNot Nothing AndAlso Message.Languages.Count > 0 Then 'delete by language selection

                    'delete agent tracking data (detailed) (agents)
                    Try
                        Dim objSQLCommand As New SqlClient.SqlCommand
                        Dim objSQLConnection As New SqlClient.SqlConnection(GlobalElements.SQLConnectionString)

                        ' Same pattern as the skill block, but filtered on LanguageID and built
                        ' from the Languages list.
                        objSQLCommand.CommandText = "DELETE FROM AgentTrackingDetails where StartTime <= @TIME and LanguageID in (" & IDList(Message.Languages, True) & ")"
                        objSQLCommand.CommandTimeout = 0
                        objSQLCommand.Parameters.Add("@TIME", SqlDbType.DateTime)
                        objSQLCommand.Parameters("@TIME").Value = Message.DeleteStartTime

                        Try
                            objSQLConnection.Open()

                            If objSQLConnection.State = ConnectionState.Open Then
                                objSQLCommand.Connection = objSQLConnection

                                'log cleanup operation
                                WriteCleanUPStatementToDB(objSQLCommand.CommandText, Message.DeleteStartTime, StartTime)

                                Dim Deleted As Integer = objSQLCommand.ExecuteNonQuery()
                                ResponseMsg.Languages += Deleted
                                ResponseMsg.Total += Deleted
                            End If

                        Finally
                            objSQLCommand.Dispose()
                            objSQLConnection.Close()
                            objSQLConnection.Dispose()
                        End Try


                    Catch ex As Exception
                        GlobalElements.AdminTrace.Error(TraceHead, ex)
                    End Try

                    'delete conversation tracking data (statistics)
                    Try
                        Dim objSQLCommand As New SqlClient.SqlCommand
                        Dim objSQLConnection As New SqlClient.SqlConnection(GlobalElements.SQLConnectionString)

                        ' Statistics rows are filtered on LanguageID together with the
                        ' ConversationStartTime cutoff.
                        objSQLCommand.CommandText = "DELETE FROM ConversationTrackingStatistics where ConversationStartTime <= @TIME and LanguageID in (" & IDList(Message.Languages, True) & ")"
                        objSQLCommand.CommandTimeout = 0
                        objSQLCommand.Parameters.Add("@TIME", SqlDbType.DateTime)
                        objSQLCommand.Parameters("@TIME").Value = Message.DeleteStartTime

                        Try
                            objSQLConnection.Open()

                            If objSQLConnection.State = ConnectionState.Open Then
                                objSQLCommand.Connection = objSQLConnection

                                'log cleanup operation
                                WriteCleanUPStatementToDB(objSQLCommand.CommandText, Message.DeleteStartTime, StartTime)

                                Dim Deleted As Integer = objSQLCommand.ExecuteNonQuery()
                                ResponseMsg.Languages += Deleted
                                ResponseMsg.Total += Deleted
                            End If

                        Finally
                            objSQLCommand.Dispose()
                            objSQLConnection.Close()
                            objSQLConnection.Dispose()
                        End Try


                    Catch ex As Exception
                        GlobalElements.AdminTrace.Error(TraceHead, ex)
                    End Try

                    'delete conversation tracking data (all)
                    Try
                        Dim objSQLCommand As New SqlClient.SqlCommand
                        Dim objSQLConnection As New SqlClient.SqlConnection(GlobalElements.SQLConnectionString)

                        ' Details rows are matched by LanguageID; the count goes to Languages and
                        ' Total.
                        objSQLCommand.CommandText = "DELETE FROM ConversationTrackingDetails where ConversationStart <= @TIME and LanguageID in (" & IDList(Message.Languages, True) & ")"
                        objSQLCommand.CommandTimeout = 0
                        objSQLCommand.Parameters.Add("@TIME", SqlDbType.DateTime)
                        objSQLCommand.Parameters("@TIME").Value = Message.DeleteStartTime

                        Try
                            objSQLConnection.Open()

                            If objSQLConnection.State = ConnectionState.Open Then
                                objSQLCommand.Connection = objSQLConnection

                                'log cleanup operation
                                WriteCleanUPStatementToDB(objSQLCommand.CommandText, Message.DeleteStartTime, StartTime)

                                Dim Deleted As Integer = objSQLCommand.ExecuteNonQuery()
                                ResponseMsg.Languages += Deleted
                                ResponseMsg.Total += Deleted
                            End If

                        Finally
                            objSQLCommand.Dispose()
                            objSQLConnection.Close()
                            objSQLConnection.Dispose()
                        End Try


                    Catch ex As Exception
                        GlobalElements.AdminTrace.Error(TraceHead, ex)
                    End Try

                End If

                ' Unlike the skill and language blocks, the agent block issues only two deletes
                ' and leaves ConversationTrackingStatistics untouched.
                If Message.Agents IsNot Nothing AndAlso Message.Agents.Count > 0 Then 'delete by agent selection

                    'delete agent tracking data (detailed) (agents)
                    Try
                        Dim objSQLCommand As New SqlClient.SqlCommand
                        Dim objSQLConnection As New SqlClient.SqlConnection(GlobalElements.SQLConnectionString)

                        ' Agent tracking rows are matched by AgentID; any rows the earlier skill
                        ' or language passes already removed are not counted again here.
                        objSQLCommand.CommandText = "DELETE FROM AgentTrackingDetails where StartTime <= @TIME and AgentID in (" & IDList(Message.Agents, True) & ")"
                        objSQLCommand.CommandTimeout = 0
                        objSQLCommand.Parameters.Add("@TIME", SqlDbType.DateTime)
                        objSQLCommand.Parameters("@TIME").Value = Message.DeleteStartTime

                        Try
                            objSQLConnection.Open()

                            If objSQLConnection.State = ConnectionState.Open Then
                                objSQLCommand.Connection = objSQLConnection

                                'log cleanup operation
                                WriteCleanUPStatementToDB(objSQLCommand.CommandText, Message.DeleteStartTime, StartTime)

                                Dim Deleted As Integer = objSQLCommand.ExecuteNonQuery()
                                ResponseMsg.Agents += Deleted
                                ResponseMsg.Total += Deleted
                            End If

                        Finally
                            objSQLCommand.Dispose()
                            objSQLConnection.Close()
                            objSQLConnection.Dispose()
                        End Try


                    Catch ex As Exception
                        GlobalElements.AdminTrace.Error(TraceHead, ex)
                    End Try

                    'delete conversation tracking data (agents)
                    Try
                        Dim objSQLCommand As New SqlClient.SqlCommand
                        Dim objSQLConnection As New SqlClient.SqlConnection(GlobalElements.SQLConnectionString)

                        ' Conversation detail rows are removed by AgentID with the same inclusive
                        ' cutoff.
                        objSQLCommand.CommandText = "DELETE FROM ConversationTrackingDetails where ConversationStart <= @TIME and AgentID in (" & IDList(Message.Agents, True) & ")"
                        objSQLCommand.CommandTimeout = 0
                        objSQLCommand.Parameters.Add("@TIME", SqlDbType.DateTime)
                        objSQLCommand.Parameters("@TIME").Value = Message.DeleteStartTime

                        Try
                            objSQLConnection.Open()

                            If objSQLConnection.State = ConnectionState.Open Then
                                objSQLCommand.Connection = objSQLConnection

                                'log cleanup operation
                                WriteCleanUPStatementToDB(objSQLCommand.CommandText, Message.DeleteStartTime, StartTime)

                                ' Last counter update in filtered mode; Total now equals Skills +
                                ' Languages + Agents, because every filtered delete adds to both.
                                Dim Deleted As Integer = objSQLCommand.ExecuteNonQuery()
                                ResponseMsg.Agents += Deleted
                                ResponseMsg.Total += Deleted
                            End If

                        Finally
                            objSQLCommand.Dispose()
                            objSQLConnection.Close()
                            objSQLConnection.Dispose()
                        End Try


                    Catch ex As Exception
                        GlobalElements.AdminTrace.Error(TraceHead, ex)
                    End Try

                End If


            End If
            ' Sent even when some or all deletes failed, so a reply arriving is no sign of
            ' success; the counts are the only indication of how much was removed.
            SendMessage(ResponseMsg)

        Catch ex As Exception
            ' Reached only for failures outside the per-statement blocks, so the reply at the end
            ' of the Try is skipped and the client gets no result.
            GlobalElements.AdminTrace.Error(TraceHead, ex)
        End Try

    End Sub 'CleanDB


    ''' <summary>
    ''' Inserts one audit row per attempted DELETE: the full statement text, the requested cutoff,
    ''' the administrator name and the request's shared start time. It opens its own connection,
    ''' separate from the delete's.
    ''' </summary>
    Private Sub WriteCleanUPStatementToDB(ByVal SQL As String, ByVal CleanUpDate As DateTime, ByVal CommandIssueTime As DateTime)
        ' All failures are traced and swallowed, so the calling DELETE still runs even when the
        ' audit row cannot be written.
        Try
            Dim objSQLCommand As New SqlClient.SqlCommand
            Dim objSQLConnection As New SqlClient.SqlConnection(GlobalElements.SQLConnectionString)
            Try
                objSQLConnection.Open()

                ' If the connection does not report Open, the audit row is skipped without any
                ' trace entry.
                If objSQLConnection.State = ConnectionState.Open Then
                    objSQLCommand.Connection = objSQLConnection


                    ' The parameters are named, so adding them in a different order than they
                    ' appear in the VALUES list does not matter.
                    objSQLCommand.CommandText = "INSERT INTO DBCleanupTracking (SQLStatement,CleanUPDate,Administrator,IssueTime) VALUES (@SQL,@TIME,@ADMIN,@ISSUETIME)"
                    objSQLCommand.Parameters.Add("@TIME", SqlDbType.DateTime)
                    objSQLCommand.Parameters("@TIME").Value = CleanUpDate
                    objSQLCommand.Parameters.Add("@SQL", SqlDbType.Text)
                    objSQLCommand.Parameters("@SQL").Value = SQL
                    objSQLCommand.Parameters.Add("@ADMIN", SqlDbType.NVarChar)
                    ' A Nothing name from the base class is stored as an empty string, not as
                    ' NULL.
                    objSQLCommand.Parameters("@ADMIN").Value = If(MyBase.Name, String.Empty)
                    objSQLCommand.Parameters.Add("@ISSUETIME", SqlDbType.DateTime)
                    objSQLCommand.Parameters("@ISSUETIME").Value = CommandIssueTime
                    ' Unlike the deletes, which wait without limit, the audit insert uses the
                    ' configured server command timeout.
                    objSQLCommand.CommandTimeout = GlobalElements.SQLCommandTimeout
                    objSQLCommand.ExecuteNonQuery()

                End If

            Finally
                objSQLCommand.Dispose()
                objSQLConnection.Close()
                objSQLConnection.Dispose()
            End Try

        Catch ex As Exception
            ' Uses the same trace as CleanDB, so a failed audit insert and a failed delete both
            ' show up under the same trace heading.
            GlobalElements.AdminTrace.Error(TraceHead, ex)

        End Try

    End Sub 'WriteCleanUPStatementToDB


End Class 'Administration
