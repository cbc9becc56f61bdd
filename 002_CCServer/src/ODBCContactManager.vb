' Reads one campaign's contacts from an ODBC data source and writes their dialing state back. The
' SQL differs for Jet/FileMaker, SQL Server and other drivers, and GetDriverType picks the
' variant. A timer-driven action block calls TriggerCacheRefill, which fetches contacts through
' GetNextContacts (redialers first, then first-time contacts), marks those rows MarkedForDialing
' and merges them into the inherited cache; FlushCache later hands cached contacts back by
' resetting their rows. Single-contact updates become parameterized UPDATE commands in the
' ContactUpdates queue, which the WriteUpdates thread runs one at a time after WaitWriter wakes
' it, while bulk marks and resets run at once on a fresh connection. Every statement builder
' shares the detected DriverType and the column types in DataTypes, and each dispatching entry
' point first triggers detection while DriverType is still NotSet.
Imports System.Threading
Imports System.Text
Imports System.Collections.Concurrent
Imports System.Data.Odbc
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports wellevex.Tracing
Imports wellevex.DataFlow
Imports wellevex.Collections

''' <summary>
''' Access to the Source Database using ODBC/DSN
''' </summary>
Public Class ODBCContactManager
    Inherits ContactManagerBase
    Implements IDisposable

    ''' <summary>
    ''' GetNextContacts holds this lock across the whole select-and-mark sequence. Two refills on
    ''' this instance therefore cannot both read the same NotUsed rows before either has marked them
    ''' MarkedForDialing.
    ''' </summary>
    Public LockSelect As New Object
    ''' <summary>
    ''' Starts as NotSet and is filled lazily by GetDriverType on first use. It stays NotSet when
    ''' the driver name matches none of the known markers, and then every dispatching method throws
    ''' "Driver not Supported" and retries detection on its next call.
    ''' </summary>
    Private DriverType As DataDriver = DataDriver.NotSet
    ''' <summary>
    ''' An auto-reset event, so each Set releases WriteUpdates from exactly one WaitOne. Several Set
    ''' calls made before the writer wakes collapse into a single wake-up, which is enough because
    ''' the writer drains the whole queue on each wake-up.
    ''' </summary>
    Public WaitWriter As New AutoResetEvent(False)

    ''' <summary>
    ''' Runs TriggerCacheRefill, which InitCacheRefillActionBlock assigns as its action;
    ''' ForceCacheFill invokes it directly instead of waiting for the timer.
    ''' </summary>
    Private Property CacheRefillActionBlock As TimerTriggeredActionBlock
    ''' <summary>
    ''' Passed as the interval argument of the TimerTriggeredActionBlock that
    ''' InitCacheRefillActionBlock creates.
    ''' </summary>
    Private Const _cacheRefillActionBlockInterval As Double = 1000.0R

    ''' <summary>Determines if there is a valid connection to the datasource</summary>
    ''' <remarks>This connection is used to update the datasource.
    ''' Contacts are updated in one place, because we need to inform the user
    ''' A better place for this would be in the dispatcher class, but i do not like
    ''' putting locks in threads. one can lead to a deadlock.</remarks>
    Protected _connectionIsOpen As Boolean = False
    ''' <summary>
    ''' Reflects only the result of the most recent Connect call. Connect opens a test connection
    ''' and disposes it again, so True does not mean that a connection is being held open.
    ''' </summary>
    Public ReadOnly Property ConnectionIsOpen As Boolean
        Get
            Return Me._connectionIsOpen
        End Get
    End Property

    ''' <summary>
    ''' Set by Dispose(Boolean) so that a second Dispose does not release the event and the action
    ''' block again.
    ''' </summary>
    Private _disposed As Boolean = False

    ''' <summary>
    ''' Passing the new campaign name makes the UPDATE also write CampaignNameField. Every select in
    ''' SQLCreateSelect filters on CampaignNameField equal to this campaign's name, so the moved row
    ''' is no longer picked up here.
    ''' </summary>
    Public Overrides Sub MoveContactToCampaign(Contact As VellaTo.GeneralDefinitions.Struct_Contact, Name As String)
        UpdateContact(Contact, Name)
    End Sub

    'contact updates are queued here.
    Private ContactUpdates As New ConcurrentQueue(Of OdbcCommand)

    ''' <summary>
    ''' EnqueueStatement fires the admin warning when a single enqueue moves the queue length from
    ''' below this value to exactly this value, for example 9999 before and 10000 after. A length of
    ''' 10001 does not fire it again, but once the queue has drained below the threshold and climbs
    ''' back, it can fire anew.
    ''' </summary>
    Private Const ODBCWarning As Integer = 10000

    'This is the key dictionary to know what kind of source is there
    'found by odbc 
    Private DataTypes As New Dictionary(Of String, Object)


    ''' <summary>
    ''' Update the contact in the database
    ''' </summary>
    ''' <param name="Contact"></param>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateContact(Contact As VellaTo.GeneralDefinitions.Struct_Contact)
        ' An empty campaign name tells the private overload to leave CampaignNameField untouched.
        UpdateContact(Contact, String.Empty)
    End Sub

    ''' <summary>
    ''' Only wakes the writer thread. WriteUpdates drains whatever is queued and leaves its loop
    ''' only when GlobalElements.ServerStopped is true and the queue is empty; otherwise it goes
    ''' back to waiting.
    ''' </summary>
    Public Overrides Sub Close()
        WaitWriter.Set()
    End Sub

    ''' <summary>
    ''' En Queue a write action to put out the contact into the database
    ''' </summary>
    ''' <param name="Contact">Contact to update</param>
    ''' <param name="NewCampaignName">Name of new campaign</param>
    ''' <remarks></remarks>
    Private Overloads Sub UpdateContact(Contact As VellaTo.GeneralDefinitions.Struct_Contact, NewCampaignName As String)
        ' Driver detection waits until the first write because it needs an open connection and a
        ' schema read of the campaign table.
        If Me.DriverType = DataDriver.NotSet Then
            GetDriverType()
        End If
        ' Jet and FileMaker share one builder. Any other value, including NotSet after a failed
        ' detection, throws to the caller instead of queuing anything.
        Select Case Me.DriverType
            Case DataDriver.Jet, DataDriver.FileMaker
                UpdateContact_Jet(Contact, NewCampaignName)

            Case DataDriver.SQLServer
                UpdateContact_SQL(Contact, NewCampaignName)

            Case Else
                Trace.Info("Driver not supported")
                ' The exception propagates to the caller; nothing is queued and WaitWriter is not
                ' signalled on this path.
                Throw New Exception("Driver not Supported: " & Me.DriverType.ToString)

        End Select
    End Sub

    ''' <summary>
    ''' Build update statement to put the contact out to the database
    ''' </summary>
    ''' <param name="Contact">A contact to be updated</param>
    ''' <remarks></remarks>
    Private Sub UpdateContact_SQL(ByVal Contact As VellaTo.GeneralDefinitions.Struct_Contact, ByVal NewCampaignName As String)
        ' Start time for tracing how long building and enqueueing took; WriteUpdates traces the
        ' execution time separately.
        Dim FuncStart As DateTime = wellevex.ServerTime.Now
        Try
            ' Parameters are collected here in the same order as the ? markers are appended to the
            ' text. ODBC binds markers by position, not by the @name, so the order of the Add
            ' calls must match the order of the SET clauses, with the WHERE key last.
            Dim odbcParams As New Microsoft.VisualBasic.Collection
            Dim parameter As OdbcParameter

            'dispatched contact.state and contact.success are set back to full
            'we consider unreachable numbers processed when they reach the limit.
            'if someone is calling CCSend to check why there is not dial
            'We just set it back
            Trace.Info("UpdateContact ", Contact)
            ' When NumberOfContacts equals RedialOccurencesAtUnreachable and LastState is not 0,
            ' ConversationSuccessful is overwritten with the value -1 before it is written. For
            ' example, with a limit of 3, a contact at 3 with LastState 5 is written with -1,
            ' while a contact at 2 keeps its value.
            If Contact.NumberOfContacts = Campaign.RedialOccurencesAtUnreachable Then
                If Contact.LastState <> 0 Then
                    Contact.ConversationSuccessful = CType(-1, OutboundConversationSuccessState)
                End If
            End If
            ' Table and column names are wrapped in double quotes so configured names containing
            ' spaces or reserved words still parse; the values themselves go through ? parameters.
            With Campaign
                'give a change, the field where not set correctly
                Dim OdbcStm As String = "UPDATE " & """" & .TableName & """" & " set "

                ' This connection is only the command's initial connection and is disposed at End
                ' Using. The queued command runs later because WriteUpdates assigns its own
                ' connection before executing it.
                Using OdbcCon As OdbcConnection = New OdbcConnection(Campaign.DataSource & ";")
                    OdbcCon.Open()
                    Dim OdbcCMD As OdbcCommand

                    OdbcCMD = New OdbcCommand(OdbcStm, OdbcCon)
                    ' LastAgent is written only when the column is configured and the contact
                    ' carries an agent, so an empty agent never overwrites a stored one.
                    If (Not String.IsNullOrEmpty(.LastAgentField) And Not String.IsNullOrEmpty(Contact.LastAgent)) Then
                        OdbcStm &= """" & .LastAgentField & """" & " = ?, "
                        ' DataTypes.Item throws KeyNotFoundException when the configured column
                        ' was not found in the schema that GetDriverType read. The catch below
                        ' then traces the error, and nothing is queued for this contact.
                        parameter = New OdbcParameter("@" & .LastAgentField, DataTypes.Item(.LastAgentField))
                        parameter.Value = Contact.LastAgent
                        odbcParams.Add(parameter)
                    End If
                    ' LastState, NumberOfContacts and ContactSuccessful are written whenever their
                    ' columns are configured, whatever their current values.
                    If Not String.IsNullOrEmpty(.LastStateField) Then
                        OdbcStm &= """" & .LastStateField & """" & " = ?, "
                        parameter = New OdbcParameter("@" & .LastStateField, DataTypes.Item(.LastStateField))
                        parameter.Value = Contact.LastState
                        odbcParams.Add(parameter)
                    End If
                    If Not String.IsNullOrEmpty(.NumberOfContactsField) Then
                        OdbcStm &= """" & .NumberOfContactsField & """" & " = ?, "
                        parameter = New OdbcParameter("@" & .NumberOfContactsField, DataTypes.Item(.NumberOfContactsField))
                        parameter.Value = Contact.NumberOfContacts
                        odbcParams.Add(parameter)
                    End If
                    If Not String.IsNullOrEmpty(.ContactSuccessfulField) Then
                        OdbcStm &= """" & .ContactSuccessfulField & """" & " = ?, "
                        parameter = New OdbcParameter("@" & .ContactSuccessfulField, DataTypes.Item(.ContactSuccessfulField))
                        parameter.Value = Contact.ConversationSuccessful
                        odbcParams.Add(parameter)
                    End If
                    ' DateTime.MinValue is what ExtractContact stores for a NULL or unreadable
                    ' time, so a contact without a dial time leaves the stored column as it is.
                    If Contact.LastDialTime <> DateTime.MinValue Then
                        If Not String.IsNullOrEmpty(.LastDialTimeField) Then
                            OdbcStm &= """" & .LastDialTimeField & """" & " = ?, "
                            parameter = New OdbcParameter("@" & .LastDialTimeField, DataTypes.Item(.LastDialTimeField))
                            ' MakeODBCTime drops the sub-second part before the value is bound.
                            parameter.Value = MakeODBCTime(Contact.LastDialTime)
                            odbcParams.Add(parameter)
                        End If
                    End If
                    ' Only MoveContactToCampaign supplies a name; ordinary updates leave the
                    ' campaign column untouched.
                    If NewCampaignName <> String.Empty Then
                        OdbcStm &= """" & .CampaignNameField & """" & " = ?, "
                        parameter = New OdbcParameter("@" & .CampaignNameField, DataTypes.Item(.CampaignNameField))
                        parameter.Value = NewCampaignName
                        odbcParams.Add(parameter)
                    End If

                    ' RedialTime follows the same MinValue rule as LastDialTime: only a real time
                    ' is written, and otherwise the stored redial time stays as it was.
                    If Contact.RedialTime <> DateTime.MinValue Then
                        If Not String.IsNullOrEmpty(.RedialTimeField) Then
                            If Contact.RedialTime <> DateTime.MinValue AndAlso Contact.RedialTime > DateTime.MinValue Then
                                OdbcStm &= """" & .RedialTimeField & """" & " = ?, "
                                parameter = New OdbcParameter("@" & .RedialTimeField, DataTypes.Item(.RedialTimeField))
                                parameter.Value = MakeODBCTime(Contact.RedialTime)
                                odbcParams.Add(parameter)
                            End If
                        End If
                    End If

                    ' Removes the trailing ", " left by the last SET clause. For example, set "A"
                    ' = ?, "B" = ?, with its trailing comma and space becomes set "A" = ?, "B" =
                    ' ?.
                    OdbcStm = Mid(OdbcStm, 1, OdbcStm.Length - 2)
                    ' The key parameter is added last because its ? is the last marker in the
                    ' text.
                    OdbcStm += " where """ & Campaign.PrimaryKeyField & """" & " = ?"
                    parameter = New OdbcParameter("@" & Campaign.PrimaryKeyField, DataTypes.Item(.PrimaryKeyField))
                    parameter.Value = Contact.ID
                    odbcParams.Add(parameter)

                    ' The text is assigned only after all clauses exist; the command was created
                    ' with just the UPDATE prefix.
                    OdbcCMD.CommandText = OdbcStm
                    For Each Param As OdbcParameter In odbcParams
                        OdbcCMD.Parameters.Add(Param)
                    Next

                    ' The statement and each bound value go to the server trace before queueing,
                    ' which is the only record of what was sent if execution later fails silently.
                    ServerTrace.Info("SQL -> ", OdbcStm)
                    For Each param As OdbcParameter In OdbcCMD.Parameters
                        ServerTrace.Info("SQL -> ", param.ParameterName, " ", param.Value)
                    Next
                    ServerTrace.Info("SQL -> ", OdbcCMD.CommandText)


                    ' The command is not executed here. It waits in ContactUpdates until the
                    ' writer thread dequeues it, so the caller returns without waiting for the
                    ' database.
                    EnqueueStatement(OdbcCMD)
                End Using
            End With
            Trace.Info("Enqueue contact update takes ", (wellevex.ServerTime.Now - FuncStart).TotalMilliseconds, " ms")
        Catch ex As Exception
            ' Any failure while building, such as a missing DataTypes entry or a failed Open, is
            ' only traced, and the update for this contact is lost.
            Trace.Error(ex)
        Finally
            Try
                ' The writer is signalled even when building failed, so it still drains commands
                ' queued earlier. The inner catch covers the case where Dispose has already
                ' released the event.
                WaitWriter.Set()
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Build update statement to put the contact out to the database
    ''' </summary>
    ''' <param name="contact">A contact to be updated</param>
    ''' <remarks></remarks>
    Private Sub UpdateContact_Jet(ByVal contact As VellaTo.GeneralDefinitions.Struct_Contact, ByVal newCampaignName As String)
        ' The Jet and FileMaker variant. It builds exactly the same parameterized UPDATE as
        ' UpdateContact_SQL, so a change to one usually needs the same change in the other.
        Dim fnStart As DateTime = wellevex.ServerTime.Now
        Try
            Dim odbcParams As New Microsoft.VisualBasic.Collection
            Dim parameter As OdbcParameter

            'dispatched contact.state and contact.success are set back to full
            'we consider unreachable numbers processed when they reach the limit.
            'if someone is calling CCSend to check why there is not dial
            'We just set it back
            Trace.Info("UpdateContact ", contact)
            ' Same redial-limit rule as in UpdateContact_SQL: at the limit with a nonzero last
            ' state, the success value becomes -1.
            If contact.NumberOfContacts = Campaign.RedialOccurencesAtUnreachable Then
                If contact.LastState <> 0 Then
                    contact.ConversationSuccessful = CType(-1, OutboundConversationSuccessState)
                End If
            End If
            With Campaign
                'give a change, the field where not set correctly
                Dim OdbcStm As String = "UPDATE " & """" & .TableName & """" & " set "

                ' Disposed at End Using; the queued command is executed later on the writer's
                ' connection.
                Using OdbcCon As OdbcConnection = New OdbcConnection(Campaign.DataSource & ";")
                    OdbcCon.Open()
                    Dim OdbcCMD As OdbcCommand

                    OdbcCMD = New OdbcCommand(OdbcStm, OdbcCon)
                    ' Agent is written only when both the column and the contact's agent are
                    ' non-empty.
                    If (Not String.IsNullOrEmpty(.LastAgentField) And Not String.IsNullOrEmpty(contact.LastAgent)) Then
                        OdbcStm &= """" & .LastAgentField & """" & " = ?, "
                        parameter = New OdbcParameter("@" & .LastAgentField, DataTypes.Item(.LastAgentField))
                        parameter.Value = contact.LastAgent
                        odbcParams.Add(parameter)
                    End If
                    If Not String.IsNullOrEmpty(.LastStateField) Then
                        OdbcStm &= """" & .LastStateField & """" & " = ?, "
                        parameter = New OdbcParameter("@" & .LastStateField, DataTypes.Item(.LastStateField))
                        parameter.Value = contact.LastState
                        odbcParams.Add(parameter)
                    End If
                    If Not String.IsNullOrEmpty(.NumberOfContactsField) Then
                        OdbcStm &= """" & .NumberOfContactsField & """" & " = ?, "
                        parameter = New OdbcParameter("@" & .NumberOfContactsField, DataTypes.Item(.NumberOfContactsField))
                        parameter.Value = contact.NumberOfContacts
                        odbcParams.Add(parameter)
                    End If
                    If Not String.IsNullOrEmpty(.ContactSuccessfulField) Then
                        OdbcStm &= """" & .ContactSuccessfulField & """" & " = ?, "
                        parameter = New OdbcParameter("@" & .ContactSuccessfulField, DataTypes.Item(.ContactSuccessfulField))
                        parameter.Value = contact.ConversationSuccessful
                        odbcParams.Add(parameter)
                    End If
                    ' A MinValue dial time means none is known, so nothing is written for it.
                    If contact.LastDialTime <> DateTime.MinValue Then
                        If Not String.IsNullOrEmpty(.LastDialTimeField) Then
                            OdbcStm &= """" & .LastDialTimeField & """" & " = ?, "
                            parameter = New OdbcParameter("@" & .LastDialTimeField, DataTypes.Item(.LastDialTimeField))
                            parameter.Value = MakeODBCTime(contact.LastDialTime)
                            odbcParams.Add(parameter)
                        End If
                    End If
                    If newCampaignName <> String.Empty Then
                        OdbcStm &= """" & .CampaignNameField & """" & " = ?, "
                        parameter = New OdbcParameter("@" & .CampaignNameField, DataTypes.Item(.CampaignNameField))
                        parameter.Value = newCampaignName
                        odbcParams.Add(parameter)
                    End If

                    If contact.RedialTime <> DateTime.MinValue Then
                        If Not String.IsNullOrEmpty(.RedialTimeField) Then
                            If contact.RedialTime <> DateTime.MinValue AndAlso contact.RedialTime > DateTime.MinValue Then
                                OdbcStm &= """" & .RedialTimeField & """" & " = ?, "
                                parameter = New OdbcParameter("@" & .RedialTimeField, DataTypes.Item(.RedialTimeField))
                                parameter.Value = MakeODBCTime(contact.RedialTime)
                                odbcParams.Add(parameter)
                            End If
                        End If
                    End If

                    ' Strips the final ", " before the WHERE clause is appended.
                    OdbcStm = Mid(OdbcStm, 1, OdbcStm.Length - 2)
                    OdbcStm += " where """ & Campaign.PrimaryKeyField & """" & " = ?"
                    ' The key goes last, matching the position of the last ? marker.
                    parameter = New OdbcParameter("@" & Campaign.PrimaryKeyField, DataTypes.Item(.PrimaryKeyField))
                    parameter.Value = contact.ID
                    odbcParams.Add(parameter)

                    OdbcCMD.CommandText = OdbcStm
                    For Each Param As OdbcParameter In odbcParams
                        OdbcCMD.Parameters.Add(Param)
                    Next

                    ServerTrace.Info("SQL -> ", OdbcStm)
                    For Each param As OdbcParameter In OdbcCMD.Parameters
                        ServerTrace.Info("SQL -> ", param.ParameterName, " ", param.Value)
                    Next
                    ServerTrace.Info("SQL -> ", OdbcCMD.CommandText)


                    ' Queued for WriteUpdates rather than executed here.
                    EnqueueStatement(OdbcCMD)
                End Using
            End With
            Trace.Info("Enqueue contact update takes ", (wellevex.ServerTime.Now - fnStart).TotalMilliseconds, " ms")
        Catch ex As Exception
            Trace.Error(ex)
        Finally
            Try
                ' Wakes the writer even when building failed; errors from a released event are
                ' caught.
                WaitWriter.Set()
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the time field by field, from year down to second, starting at DateTime's zero
    ''' value. Milliseconds are dropped and Kind becomes Unspecified, so 14:05:09.750 comes out as
    ''' 14:05:09.000 on the same day. Adding Month - 1 and then Day - 1 starts from the first of a
    ''' month, so the day step always stays inside that month.
    ''' </summary>
    Private Function MakeODBCTime(ByVal Time As DateTime) As DateTime
        Dim Result As New DateTime
        Result = Result.AddYears(Time.Year - 1)
        Result = Result.AddMonths(Time.Month - 1)
        Result = Result.AddDays(Time.Day - 1)
        Result = Result.AddHours(Time.Hour)
        Result = Result.AddMinutes(Time.Minute)
        Result = Result.AddSeconds(Time.Second)
        Return Result
    End Function

    ''' <summary>
    ''' This will be called often so use contact as string for traces only !!!
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateRedialerContacts(contacts As IEnumerable(Of String))
        ' Same lazy driver detection as in UpdateContact; ToList materializes the sequence once
        ' before the builder loops over it.
        If Me.DriverType = DataDriver.NotSet Then
            GetDriverType()
        End If
        ' The Jet/FileMaker and SQL Server branches build identical SQL, and unknown drivers throw
        ' to the caller.
        Select Case Me.DriverType
            Case DataDriver.Jet, DataDriver.FileMaker
                UpdateRedialers_Jet(contacts.ToList())

            Case DataDriver.SQLServer
                UpdateRedialers_SQL(contacts.ToList())

            Case Else
                Trace.Info("Driver not supported")
                Throw New Exception("Driver not Supported: " & Me.DriverType.ToString)

        End Select
    End Sub

    ''' <summary>
    ''' Redialers are marked as the campaign is started
    ''' to prevent that other campaign server pictures
    ''' the same redialers (because they are dialed by
    ''' this campaign)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateRedialers_SQL(ByVal contacts As List(Of String))
        ' FlushCache calls this with the IDs of redialers held in the cache. It sets them back to
        ' Partial with RedialTime now, which matches the redial select in SQLCreateSelect (Partial
        ' and RedialTime at or before now), so a later refill can select them again.
        Try
            'Get Redialers
            If contacts.Count = 0 Then Exit Sub
            Dim stm As String = String.Empty
            Dim contactFilter As String = String.Empty

            ' The IN list is built as SQL text, not as parameters. When the key column's type name
            ' contains "int", IDs go in unquoted, so 12 and 15 give 12,15, with a trailing comma.
            ' Otherwise each ID is single-quoted with inner quotes doubled, so A'B becomes 'A''B'.
            ' Nothing entries are skipped.
            For Each cont As String In contacts
                If (cont IsNot Nothing) Then
                    If Me.DataTypes(Me.Campaign.PrimaryKeyField).ToString.ToLower.Contains("int") Then
                        contactFilter &= cont & ","
                    Else
                        contactFilter &= "'" & EscapeLiteral(cont) & "',"
                    End If
                End If
            Next
            ' Drops the trailing comma, so 12,15, becomes 12,15.
            If contactFilter.Length > 1 Then
                contactFilter = Mid(contactFilter, 1, contactFilter.Length - 1)
            End If

            ' Created without a connection; WriteSynchronous attaches a fresh one.
            Dim OdbcCMD As New OdbcCommand
            Dim parameter As OdbcParameter
            'mark redialer on source that they are answered by this campaign (not pick them again)
            With Campaign
                'In WIN7 VB .net creates an exception when calling stm.append
                'This is a bug in .Net32 on windows7 instead of .Net4.0
                'On WIN7 it creates an access violation when trying to increase
                'the size  of the stringbuilder
                'therefore we use the standard string instead
                stm &= "UPDATE " & """" & .TableName & """" & " set "

                stm &= """" & .ContactSuccessfulField & """" & " = ?, "
                parameter = New OdbcParameter("@" & .ContactSuccessfulField, DataTypes.Item(.ContactSuccessfulField))
                ' Every listed row gets the same three values: success Partial, LastState 100 and
                ' RedialTime now. These three columns are always part of this statement.
                parameter.Value = OutboundConversationSuccessState.Partial
                OdbcCMD.Parameters.Add(parameter)

                stm &= """" & .LastStateField & """" & " = ?, "
                parameter = New OdbcParameter("@" & .LastStateField, DataTypes.Item(.LastStateField))
                parameter.Value = 100
                OdbcCMD.Parameters.Add(parameter)

                ' No comma follows this clause, so nothing needs trimming before the WHERE clause.
                stm &= """" & .RedialTimeField & """" & " = ? "
                parameter = New OdbcParameter("@" & .RedialTimeField, DataTypes.Item(.RedialTimeField))
                ' Uses the server time at build time, truncated to whole seconds by MakeODBCTime.
                parameter.Value = MakeODBCTime(wellevex.ServerTime.Now)
                OdbcCMD.Parameters.Add(parameter)

                ' The key list is written inline into the IN clause, while the three SET values
                ' are bound by position in the order they were added.
                stm &= " where """ & .PrimaryKeyField & """" & " in (" & contactFilter & ")"
            End With
            OdbcCMD.CommandText = stm

            ServerTrace.Info("SQL -> ", stm)
            For Each param As OdbcParameter In OdbcCMD.Parameters
                ServerTrace.Info("SQL -> ", param.ParameterName, " ", param.Value)
            Next
            ServerTrace.Info("SQL -> ", OdbcCMD.CommandText)

            ' Runs immediately on a new connection on the calling thread, bypassing the write
            ' queue, so the rows are reset before FlushCache continues. An exception lands in the
            ' catch below and is only traced.
            WriteSynchronous(OdbcCMD)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Jet/FileMaker counterpart of UpdateRedialers_SQL, with identical statement text and
    ''' parameters.
    ''' </summary>
    Private Sub UpdateRedialers_Jet(ByVal contacts As List(Of String))
        Try
            'Get Redialers
            If contacts.Count = 0 Then Exit Sub
            Dim stm As String = String.Empty
            Dim contactFilter As String = String.Empty

            For Each cont As String In contacts
                If (cont IsNot Nothing) Then
                    ' Same rule as in UpdateRedialers_SQL: IDs go in raw for integer keys and
                    ' quoted otherwise.
                    If Me.DataTypes(Me.Campaign.PrimaryKeyField).ToString.ToLower.Contains("int") Then
                        contactFilter &= cont & ","
                    Else
                        contactFilter &= "'" & EscapeLiteral(cont) & "',"
                    End If
                End If
            Next
            If contactFilter.Length > 1 Then
                contactFilter = Mid(contactFilter, 1, contactFilter.Length - 1)
            End If

            Dim OdbcCMD As New OdbcCommand
            Dim parameter As OdbcParameter
            'mark redialer on source that they are answered by this campaign (not pick them again)
            With Campaign
                'In WIN7 VB .net creates an exception when calling stm.append
                'This is a bug in .Net32 on windows7 instead of .Net4.0
                'On WIN7 it creates an access violation when trying to increase
                'the size  of the stringbuilder
                'therefore we use the standard string instead
                stm &= "UPDATE " & """" & .TableName & """" & " set "

                stm &= """" & .ContactSuccessfulField & """" & " = ?, "
                parameter = New OdbcParameter("@" & .ContactSuccessfulField, DataTypes.Item(.ContactSuccessfulField))
                parameter.Value = OutboundConversationSuccessState.Partial
                OdbcCMD.Parameters.Add(parameter)

                stm &= """" & .LastStateField & """" & " = ?, "
                parameter = New OdbcParameter("@" & .LastStateField, DataTypes.Item(.LastStateField))
                parameter.Value = 100
                OdbcCMD.Parameters.Add(parameter)

                stm &= """" & .RedialTimeField & """" & " = ? "
                parameter = New OdbcParameter("@" & .RedialTimeField, DataTypes.Item(.RedialTimeField))
                ' Now, truncated to seconds, becomes the redial time, so the redial select accepts
                ' these rows at once.
                parameter.Value = MakeODBCTime(wellevex.ServerTime.Now)
                OdbcCMD.Parameters.Add(parameter)

                stm &= " where """ & .PrimaryKeyField & """" & " in (" & contactFilter & ")"
            End With
            OdbcCMD.CommandText = stm

            ServerTrace.Info("SQL -> ", stm)
            For Each param As OdbcParameter In OdbcCMD.Parameters
                ServerTrace.Info("SQL -> ", param.ParameterName, " ", param.Value)
            Next
            ServerTrace.Info("SQL -> ", OdbcCMD.CommandText)

            ' Executed synchronously on a fresh connection.
            WriteSynchronous(OdbcCMD)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' This will be called often so use contact as string for traces only !!!
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateFirstTimeContacts(contacts As IEnumerable(Of String))
        ' Same dispatch pattern as UpdateRedialerContacts, for contacts that were fetched as
        ' first-time contacts.
        If Me.DriverType = DataDriver.NotSet Then
            GetDriverType()
        End If
        Select Case Me.DriverType
            Case DataDriver.Jet, DataDriver.FileMaker
                BulkUpdateNews_Jet(contacts.ToList())

            Case DataDriver.SQLServer
                BulkUpdateNews_SQL(contacts.ToList())

            Case Else
                Trace.Info("Driver not supported")
                Throw New Exception("Driver not Supported: " & Me.DriverType.ToString)

        End Select
    End Sub

    ''' <summary>
    ''' First time contacts are marked with the time they are fetched, so we know the maximum age
    ''' of the first time contacts.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BulkUpdateNews_SQL(ByVal contacts As List(Of String))
        ' FlushCache calls this for cached non-redial contacts. It sets success back to NotUsed
        ' and RedialTime to now, so the rows match the first-time select again (NotUsed or NULL
        ' success) and no longer carry MarkedForDialing.
        Try
            If contacts.Count = 0 Then Exit Sub
            Dim stm As String = String.Empty
            Dim contactlist As String = String.Empty

            ' The key list is built as for redialers: raw for integer-typed keys, quoted with
            ' doubled single quotes otherwise.
            For Each cont As String In contacts
                If (cont IsNot Nothing) Then
                    If Me.DataTypes(Me.Campaign.PrimaryKeyField).ToString.ToLower.Contains("int") Then
                        contactlist &= cont & ","
                    Else
                        contactlist &= "'" & EscapeLiteral(cont) & "',"
                    End If
                End If
            Next
            If contactlist.Length > 1 Then
                contactlist = Mid(contactlist, 1, contactlist.Length - 1)
            End If

            Dim OdbcCMD As New OdbcCommand
            Dim parameter As OdbcParameter
            'The true contact is entered in the redialertable to prevent that other campaigns 
            With Campaign
                stm &= "UPDATE " & """" & .TableName & """" & " set "

                ' The comma here follows a space ("= ? ,"); this still forms valid SQL because the
                ' RedialTime clause comes right after it.
                stm &= """" & .ContactSuccessfulField & """" & " = ? ,"
                parameter = New OdbcParameter("@" & .ContactSuccessfulField, DataTypes.Item(.ContactSuccessfulField))
                parameter.Value = OutboundConversationSuccessState.NotUsed
                OdbcCMD.Parameters.Add(parameter)

                stm &= """" & .RedialTimeField & """" & " = ? "
                parameter = New OdbcParameter("@" & .RedialTimeField, DataTypes.Item(.RedialTimeField))
                parameter.Value = MakeODBCTime(wellevex.ServerTime.Now)
                OdbcCMD.Parameters.Add(parameter)

                ' Only the two SET values are parameters; the IDs are inline.
                stm &= " where """ & .PrimaryKeyField & """" & " in (" & contactlist & ")"
            End With
            OdbcCMD.CommandText = stm

            ServerTrace.Info("SQL -> ", stm)
            For Each param As OdbcParameter In OdbcCMD.Parameters
                ServerTrace.Info("SQL -> ", param.ParameterName, " ", param.Value)
            Next
            ServerTrace.Info("SQL -> ", OdbcCMD.CommandText)

            ' Synchronous, bypassing the queue.
            WriteSynchronous(OdbcCMD)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Jet/FileMaker counterpart of BulkUpdateNews_SQL, with the same statement.
    ''' </summary>
    Private Sub BulkUpdateNews_Jet(ByVal contacts As List(Of String))
        Try
            If contacts.Count = 0 Then Exit Sub
            Dim stm As String = String.Empty
            Dim contactlist As String = String.Empty

            For Each cont As String In contacts
                If (cont IsNot Nothing) Then
                    If Me.DataTypes(Me.Campaign.PrimaryKeyField).ToString.ToLower.Contains("int") Then
                        contactlist &= cont & ","
                    Else
                        contactlist &= "'" & EscapeLiteral(cont) & "',"
                    End If
                End If
            Next
            If contactlist.Length > 1 Then
                contactlist = Mid(contactlist, 1, contactlist.Length - 1)
            End If

            Dim OdbcCMD As New OdbcCommand
            Dim parameter As OdbcParameter
            'The true contact is entered in the redialertable to prevent that other campaigns 
            With Campaign
                stm &= "UPDATE " & """" & .TableName & """" & " set "

                stm &= """" & .ContactSuccessfulField & """" & " = ? ,"
                parameter = New OdbcParameter("@" & .ContactSuccessfulField, DataTypes.Item(.ContactSuccessfulField))
                parameter.Value = OutboundConversationSuccessState.NotUsed
                OdbcCMD.Parameters.Add(parameter)

                stm &= """" & .RedialTimeField & """" & " = ? "
                parameter = New OdbcParameter("@" & .RedialTimeField, DataTypes.Item(.RedialTimeField))
                parameter.Value = MakeODBCTime(wellevex.ServerTime.Now)
                OdbcCMD.Parameters.Add(parameter)

                stm &= " where """ & .PrimaryKeyField & """" & " in (" & contactlist & ")"
            End With
            OdbcCMD.CommandText = stm

            ServerTrace.Info("SQL -> ", stm)
            For Each param As OdbcParameter In OdbcCMD.Parameters
                ServerTrace.Info("SQL -> ", param.ParameterName, " ", param.Value)
            Next
            ServerTrace.Info("SQL -> ", OdbcCMD.CommandText)

            ' Runs at once on its own connection.
            WriteSynchronous(OdbcCMD)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Put updates into the datasource in Thread Safe Queue.
    ''' The queue writer (and checking of connection to Local DB) 
    ''' is executed in a different Thread 'WriteUpdates'
    ''' If an uopdate fails, it is traced and the information is lost !!
    ''' </summary>
    ''' <param name="ODBCCmd">Updatecommand for data source</param>
    ''' <remarks></remarks>
    Private Sub EnqueueStatement(ODBCCmd As OdbcCommand)
        ' The length before the enqueue is compared with the length after it to detect the
        ' crossing of ODBCWarning; for example, 9999 followed by 10000 raises
        ' Response_ODBCPerformance once.
        Try
            'determine the last count
            Dim EnqueuedStatementsCount As Integer = ContactUpdates.Count

            'en-queue the statement
            ContactUpdates.Enqueue(ODBCCmd)

            'if the statements reach 10.000 the first time,
            'send an info message to the administratior
            If _
                    ((EnqueuedStatementsCount < ODBCWarning) And
                    (ContactUpdates.Count = ODBCWarning)) _
                Then
                ' Only reports the backlog; statements keep being queued however long the queue
                ' grows.
                Response_ODBCPerformance()
            End If

            ' The trace shows the queue length including this command.
            Trace.Info("En-Queue (", ContactUpdates.Count, "): ", ODBCCmd.CommandText)
            'Signal the updating thread.
            WaitWriter.Set()
        Catch ex As Exception
            ' Errors are traced and swallowed, so callers of UpdateContact never see an enqueue
            ' failure.
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Runs the refill action immediately rather than at the block's next interval.
    ''' </summary>
    Public Overrides Sub ForceCacheFill()
        Me.CacheRefillActionBlock.Invoke()
    End Sub

    ''' <summary>
    ''' Marks the contact as in use at source
    ''' </summary>
    ''' <param name="Contacts">A Sorted List of Contacts normaly from cache</param>
    ''' <returns>Returns False if campaign is closed because of ODBC exception.
    ''' Otherwise the return value is True</returns>
    ''' <remarks></remarks>
    Private Function MarkInUse(Contacts As Hashtable) As Boolean
        ' Called from GetNextContacts after detection has already run there; this check repeats
        ' detection only if it failed.
        If Me.DriverType = DataDriver.NotSet Then
            GetDriverType()
        End If
        Select Case Me.DriverType
            Case DataDriver.Jet, DataDriver.FileMaker
                Return MarkInUse_Jet(Contacts)

            Case DataDriver.SQLServer
                Return MarkInUse_SQL(Contacts)

            Case Else
                Trace.Info("Driver not supported")
                Throw New Exception("Driver not Supported: " & Me.DriverType.ToString)

        End Select
    End Function

    ''' <summary>
    ''' Writes MarkedForDialing into the success column of every fetched contact with one UPDATE ...
    ''' IN (...). The selects in SQLCreateSelect look for NotUsed, NULL or Partial, so marked rows
    ''' are not fetched again until something resets them: ResetReachedContacts at campaign start,
    ''' or the resets in FlushCache.
    ''' </summary>
    Private Function MarkInUse_SQL(Contacts As Hashtable) As Boolean
        Dim Stm As String = ""
        Try
            Dim FuncStart As DateTime = wellevex.ServerTime.Now
            Dim contactlist As String = String.Empty
            ' Takes the Hashtable values produced by GetNextContacts, skips Nothing entries, and
            ' writes each key raw or quoted depending on whether the key column's type name
            ' contains "int".
            For Each Contact As VellaTo.GeneralDefinitions.Struct_Contact In Contacts.Values
                If (Contact IsNot Nothing) Then
                    If Me.DataTypes(Me.Campaign.PrimaryKeyField).ToString.ToLower.Contains("int") Then
                        contactlist &= Contact.ID & ","
                    Else
                        contactlist &= "'" & EscapeLiteral(Contact.ID) & "',"
                    End If
                End If
            Next
            If contactlist.Length > 1 Then
                contactlist = Mid(contactlist, 1, contactlist.Length - 1)
            End If

            Dim OdbcCMD As New OdbcCommand
            ' This one bulk statement may run for five times the ODBCTimeOut value.
            OdbcCMD.CommandTimeout = ODBCTimeOut * 5
            Dim parameter As OdbcParameter
            With Campaign
                'mark redialer in source that they are not satisfied by this campaign (not picked again)
                Stm = Stm & "UPDATE " & """" & .TableName & """" & " set "

                ' A single SET clause; the Mid below removes only the trailing space after the ?,
                ' so "= ? " becomes "= ?".
                Stm = Stm & """" & .ContactSuccessfulField & """" & " = ? "
                parameter = New OdbcParameter("@" & .ContactSuccessfulField, DataTypes.Item(.ContactSuccessfulField))
                parameter.Value = OutboundConversationSuccessState.MarkedForDialing
                OdbcCMD.Parameters.Add(parameter)

                Stm = Mid(Stm, 1, Stm.Length - 1)
                Stm = Stm & " where """ & .PrimaryKeyField & """" & " in (" & contactlist & ")"
            End With
            OdbcCMD.CommandText = Stm

            ServerTrace.Info("SQL -> ", Stm)
            For Each param As OdbcParameter In OdbcCMD.Parameters
                ServerTrace.Info("SQL -> ", param.ParameterName, " ", param.Value)
            Next
            ServerTrace.Info("SQL -> ", OdbcCMD.CommandText)

            ' Runs synchronously inside GetNextContacts while LockSelect is still held, so
            ' selection and marking cannot interleave with another refill on this instance.
            WriteSynchronous(OdbcCMD)

            Trace.Info("Mark contacts in use takes ", (wellevex.ServerTime.Now - FuncStart).TotalMilliseconds, " ms")
        Catch ex As Exception
            ' A failure closes the campaign with a warning and returns False, which makes
            ' GetNextContacts return Nothing instead of the fetched contacts.
            Trace.Error(ex)
            CloseCampaignWithWarning(Me.Campaign, False, "Probably Cache size set to high" & Environment.NewLine & ex.ToString)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Jet/FileMaker counterpart of MarkInUse_SQL, with the same statement and timeout.
    ''' </summary>
    Private Function MarkInUse_Jet(Contacts As Hashtable) As Boolean
        Dim Stm As String = ""
        Try
            Dim FuncStart As DateTime = wellevex.ServerTime.Now
            Dim contactlist As String = String.Empty
            For Each Contact As VellaTo.GeneralDefinitions.Struct_Contact In Contacts.Values
                If (Contact IsNot Nothing) Then
                    If Me.DataTypes(Me.Campaign.PrimaryKeyField).ToString.ToLower.Contains("int") Then
                        contactlist &= Contact.ID & ","
                    Else
                        contactlist &= "'" & EscapeLiteral(Contact.ID) & "',"
                    End If
                End If
            Next
            If contactlist.Length > 1 Then
                contactlist = Mid(contactlist, 1, contactlist.Length - 1)
            End If

            Dim OdbcCMD As New OdbcCommand
            ' Same extended timeout as the SQL Server variant.
            OdbcCMD.CommandTimeout = ODBCTimeOut * 5
            Dim parameter As OdbcParameter
            With Campaign
                'mark redialer in source that they are not satisfied by this campaign (not picked again)
                Stm = Stm & "UPDATE " & """" & .TableName & """" & " set "

                Stm = Stm & """" & .ContactSuccessfulField & """" & " = ? "
                parameter = New OdbcParameter("@" & .ContactSuccessfulField, DataTypes.Item(.ContactSuccessfulField))
                parameter.Value = OutboundConversationSuccessState.MarkedForDialing
                OdbcCMD.Parameters.Add(parameter)

                Stm = Mid(Stm, 1, Stm.Length - 1)
                Stm = Stm & " where """ & .PrimaryKeyField & """" & " in (" & contactlist & ")"
            End With
            OdbcCMD.CommandText = Stm

            ServerTrace.Info("SQL -> ", Stm)
            For Each param As OdbcParameter In OdbcCMD.Parameters
                ServerTrace.Info("SQL -> ", param.ParameterName, " ", param.Value)
            Next
            ServerTrace.Info("SQL -> ", OdbcCMD.CommandText)

            WriteSynchronous(OdbcCMD)

            Trace.Info("Mark contacts in use takes ", (wellevex.ServerTime.Now - FuncStart).TotalMilliseconds, " ms")
        Catch ex As Exception
            ' Same outcome as in MarkInUse_SQL: the campaign is closed and False is returned.
            Trace.Error(ex)
            CloseCampaignWithWarning(Me.Campaign, False, "Probably Cache size set to high" & Environment.NewLine & ex.ToString)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Reads a number of contacts from the datasource that need to be dialed.
    ''' 1. First redialers with fixed time are selected
    ''' 2. Then redialers because of no answer or busy
    ''' 3. Then all other contacts not Satified by other campaigns.
    ''' (PickupDateTime &lt; Now OR IsNull(PickupDateTime))
    ''' </summary>
    ''' <param name="NumberOfContacts">Number of contacts to select</param>
    ''' <returns>A sorted list of contacts</returns>
    ''' <remarks>Restriction that contacts are only
    ''' selected when the campaign is strated in this campaignserver.
    ''' This is checked on a per field basis. It can result in 
    ''' selecting the same contact multiple times.</remarks>
    Private Function GetNextContacts(NumberOfContacts As Integer, Optional testConnection As Boolean = False) As Hashtable
        ' Keys are the running count as strings ("0", "1", ...). A Hashtable does not enumerate in
        ' key order, so callers use IsRedialer, not position, to tell the two kinds apart.
        Dim Contacts As New Hashtable

        ' A request for zero contacts returns an empty table without opening a connection.
        If NumberOfContacts = 0 Then Return Contacts
        Try
            'Evaluation to single campaign per datasource
            SyncLock Me.LockSelect
                ' The timing covers both selects and the marking step.
                Dim FuncStart As DateTime = wellevex.ServerTime.Now
                ' A fresh connection for each refill, kept open for both selects.
                Using OdbcCon As OdbcConnection = New OdbcConnection(Campaign.DataSource & ";")
                    OdbcCon.Open()

                    If OdbcCon.State <> ConnectionState.Open And OdbcCon.State <> ConnectionState.Connecting Then
                        Connect()
                    End If

                    ' Detection must happen before SQLCreateSelect, whose WHERE clause depends on
                    ' DriverType.
                    If Me.DriverType = DataDriver.NotSet Then
                        GetDriverType()
                    End If

                    Dim OdbcCMD1 As OdbcCommand
                    Dim OdbcRD1 As OdbcDataReader

                    ' The first pass reads redialers (InRedial True). In test mode SQLCreateSelect
                    ' filters only by campaign name, so both passes would read the same rows.
                    OdbcCMD1 = New OdbcCommand(SQLCreateSelect(True, testConnection), OdbcCon)
                    OdbcCMD1.CommandTimeout = GlobalElements.ODBCTimeOut
                    OdbcRD1 = OdbcCMD1.ExecuteReader()

                    'Redialer NOW
                    Dim ContactCount As Integer = 0
                    ' Reading stops once NumberOfContacts usable contacts are collected.
                    ' ExtractContact returns Nothing for a row without any phone number, and such
                    ' rows are neither counted nor stored. For example, with a limit of 3 and rows
                    ' A, B without phones, C and D, the result is A, C and D.
                    While OdbcRD1.Read And ContactCount < NumberOfContacts
                        Dim Contact = ExtractContact(OdbcRD1, True)
                        If Contact IsNot Nothing Then
                            Contacts.Add(ContactCount.ToString, Contact)
                            ContactCount = ContactCount + 1
                        End If
                    End While
                    OdbcRD1.Close()

                    Trace.Info("Redial Contact Count: ", Contacts.Count)

                    'First Time
                    If ContactCount < NumberOfContacts Then
                        Dim OdbcCMD As OdbcCommand
                        ' The second pass fills the remainder with first-time contacts, and only
                        ' when redialers did not fill the request; for example, 10 requested with
                        ' 4 redialers found leaves 6 for this pass.
                        OdbcCMD = New OdbcCommand(SQLCreateSelect(False, testConnection), OdbcCon)
                        OdbcCMD.CommandTimeout = GlobalElements.ODBCTimeOut
                        Dim OdbcRD As OdbcDataReader
                        OdbcRD = OdbcCMD.ExecuteReader()

                        While OdbcRD.Read And ContactCount < NumberOfContacts
                            ' ExtractContact's IsRedialer defaults to False here, so these
                            ' contacts go to the first-time list in RefillContacts.
                            Dim Contact = ExtractContact(OdbcRD)
                            If Contact IsNot Nothing Then
                                Contacts.Add(ContactCount.ToString, Contact)
                                ContactCount = ContactCount + 1
                            End If
                        End While
                        OdbcRD.Close()
                    End If
                    Trace.Info("Total Contact Count: ", Contacts.Count)

                    ' Test reads are not marked, so reading a test contact leaves its row
                    ' selectable for dialing.
                    If Not testConnection Then
                        'mark contacts from select
                        'this is needed to evaluate that one source is only
                        '1 datasource <> multiple campaign
                        If Contacts.Count > 0 Then
                            ' If marking fails the method returns Nothing; End SyncLock and End
                            ' Using still release the lock and the connection.
                            If Not MarkInUse(Contacts) Then
                                Return Nothing
                            End If
                        End If
                    End If
                    Trace.Info("Contacts select for ", Contacts.Count,
                               " takes ", (wellevex.ServerTime.Now - FuncStart).TotalMilliseconds, " ms")
                End Using
            End SyncLock
        Catch ex As Exception
            ' Any failure here closes the campaign and returns whatever was collected before the
            ' error; if the failure came before marking, those rows were not marked.
            Trace.Error(ex)
            CloseCampaignWithWarning(Me.Campaign, False, ex.ToString)
        End Try

        Trace.Info("Data to dial found ", Contacts.Count)
        Return Contacts
    End Function

    ''' <summary>
    ''' Maps one reader row to a contact using the column aliases set by SQLCreateSelect; for
    ''' example, ODBCRd!PhoneField reads the column aliased PhoneField. The alias strings there and
    ''' the names here must stay identical.
    ''' </summary>
    Private Function ExtractContact(ByVal ODBCRd As OdbcDataReader, Optional ByVal IsRedialer As Boolean = False) _
        As VellaTo.GeneralDefinitions.Struct_Contact
        Dim Contact As New VellaTo.GeneralDefinitions.Struct_Contact
        Try
            With Contact
                ' Set by the caller; it is True only for rows from the first (redial) select in
                ' GetNextContacts.
                .IsRedialer = IsRedialer
                ' Each field is read in its own Try, so a missing or unconvertible column is
                ' traced and leaves only that field at its default while the rest of the row is
                ' still read.
                Try
                    ' Only columns configured in the campaign are selected, so each read is
                    ' guarded by the same IsNullOrEmpty check on the configured field name.
                    If Not String.IsNullOrEmpty(Campaign.BirthCityField) Then _
                        .BirthCity = If(IsDBNull(ODBCRd!BirthCityField), "", ODBCRd!BirthCityField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    If Not String.IsNullOrEmpty(Campaign.BirthdayField) Then _
                        .Birthday = If(IsDBNull(ODBCRd!BirthdayField), Date.MinValue, ODBCRd!BirthdayField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    If Not String.IsNullOrEmpty(Campaign.CityField) Then _
                        .City = If(IsDBNull(ODBCRd!CityField), "", ODBCRd!CityField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    If Not String.IsNullOrEmpty(Campaign.CommentField) Then _
                        .Comment = If(IsDBNull(ODBCRd!CommentField), "", ODBCRd!CommentField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    If Not String.IsNullOrEmpty(Campaign.InfoBlockField) Then _
                        .InfoBlock = If(IsDBNull(ODBCRd!InfoBlockField), "", ODBCRd!InfoBlockField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    If Not String.IsNullOrEmpty(Campaign.CompanyField) Then _
                        .Company = If(IsDBNull(ODBCRd!CompanyField), "", ODBCRd!CompanyField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    ' A NULL success value becomes value 0 of OutboundConversationSuccessState.
                    If Not String.IsNullOrEmpty(Campaign.ContactSuccessfulField) Then _
                        .ConversationSuccessful =
                        If(
                            IsDBNull(ODBCRd!ContactSuccessfulField),
                            CType(0, OutboundConversationSuccessState),
                            ODBCRd!ContactSuccessfulField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    If Not String.IsNullOrEmpty(Campaign.CountryField) Then _
                        .Country = If(IsDBNull(ODBCRd!CountryField), "", ODBCRd!CountryField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    If Not String.IsNullOrEmpty(Campaign.EMailField) Then _
                        .EMail = If(IsDBNull(ODBCRd!EMailField), "", ODBCRd!EMailField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    If Not String.IsNullOrEmpty(Campaign.FirstNameField) Then _
                        .FirstName = If(IsDBNull(ODBCRd!FirstNameField), "", ODBCRd!FirstNameField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    ' A NULL key becomes an empty-string ID.
                    If Not String.IsNullOrEmpty(Campaign.PrimaryKeyField) Then _
                        .ID = If(IsDBNull(ODBCRd!PrimaryKeyField), "", ODBCRd!PrimaryKeyField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    If Not String.IsNullOrEmpty(Campaign.LastAgentField) Then _
                        .LastAgent = If(IsDBNull(ODBCRd!LastAgentField), "", ODBCRd!LastAgentField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    If Not String.IsNullOrEmpty(Campaign.LastDialTimeField) Then _
                        .LastDialTime =
                        If(IsDBNull(ODBCRd!LastDialTimeField), Date.MinValue, ODBCRd!LastDialTimeField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    ' A NULL last state becomes -1 cast to OutboundContactState.
                    If Not String.IsNullOrEmpty(Campaign.LastStateField) Then _
                        .LastState =
                        If(IsDBNull(ODBCRd!LastStateField), CType(-1, OutboundContactState), ODBCRd!LastStateField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    If Not String.IsNullOrEmpty(Campaign.MobilePhoneField) Then _
                        .MobilePhone = If(IsDBNull(ODBCRd!MobilePhoneField), "", ODBCRd!MobilePhoneField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    ' A NULL contact count becomes 0.
                    If Not String.IsNullOrEmpty(Campaign.NumberOfContactsField) Then _
                        .NumberOfContacts = If(IsDBNull(ODBCRd!NumberOfContactsField), 0, ODBCRd!NumberOfContactsField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    If Not String.IsNullOrEmpty(Campaign.PhoneField) Then _
                        .Phone = If(IsDBNull(ODBCRd!PhoneField), "", ODBCRd!PhoneField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    If Not String.IsNullOrEmpty(Campaign.Phone2Field) Then _
                        .Phone2 = If(IsDBNull(ODBCRd!Phone2Field), "", ODBCRd!Phone2Field)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    ' A NULL redial time becomes Date.MinValue and is therefore not written back
                    ' by UpdateContact.
                    If Not String.IsNullOrEmpty(Campaign.RedialTimeField) Then _
                        .RedialTime = If(IsDBNull(ODBCRd!RedialTimeField), Date.MinValue, ODBCRd!RedialTimeField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    If Not String.IsNullOrEmpty(Campaign.StreetField) Then _
                        .Street = If(IsDBNull(ODBCRd!StreetField), "", ODBCRd!StreetField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    If Not String.IsNullOrEmpty(Campaign.SureNameField) Then _
                        .SurName = If(IsDBNull(ODBCRd!SureNameField), "", ODBCRd!SureNameField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    If Not String.IsNullOrEmpty(Campaign.TitleField) Then _
                        .Title = If(IsDBNull(ODBCRd!TitleField), "", ODBCRd!TitleField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    If Not String.IsNullOrEmpty(Campaign.ZIPField) Then _
                        .ZIP = If(IsDBNull(ODBCRd!ZIPField), "", ODBCRd!ZIPField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    If Not String.IsNullOrEmpty(Campaign.AlternativeNumberToPresentField) Then _
                        .AlternativeNumberToPresent = If(IsDBNull(ODBCRd!AlternativeNumberToPresentField), "",
                                                         ODBCRd!AlternativeNumberToPresentField)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                ' Traces only the ID and the names, and only at verbose level.
                TraceContact(Contact)

                ' A row with none of Phone, Phone2 and MobilePhone is dropped: the method returns
                ' Nothing and GetNextContacts skips it without counting it.
                If String.IsNullOrEmpty(Contact.Phone) And String.IsNullOrEmpty(Contact.Phone2) And _
                   String.IsNullOrEmpty(Contact.MobilePhone) Then
                    Contact = Nothing
                End If
            End With
        Catch ex As Exception
            ' An unexpected error returns the contact as far as it was filled.
            Trace.Error(ex)
        End Try
        Return Contact
    End Function

    ''' <summary>
    ''' Builds its text only when the verbose switch is on, so normal tracing skips the string work.
    ''' </summary>
    Private Sub TraceContact(ByVal Contact As VellaTo.GeneralDefinitions.Struct_Contact)
        Try
            If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then
                Dim tonchead As String = ""
                With Contact
                    tonchead &= "ID: " & .ID & Environment.NewLine
                    tonchead &= "First Name: " & .FirstName & Environment.NewLine
                    tonchead &= "Last Name: " & .SurName & Environment.NewLine
                    tonchead = If(tonchead, "")
                End With
                Trace.Verbose(Environment.NewLine, tonchead)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the campaign by ID, starts the WriteUpdates thread, sets up the refill action block
    ''' and then probes the connection. After MyBase.New, a failure in any step is traced and the
    ''' remaining steps are skipped.
    ''' </summary>
    Public Sub New(ByVal campaignID As Integer)
        MyBase.New(CampaignAdminTasks.AllCampaigns(campaignID))
        Try
            UpdateTraceHead()

            ' A foreground thread, since IsBackground is left False, so it keeps the process alive
            ' until WriteUpdates leaves its loop once ServerStopped is set and the queue is empty.
            ' An exception escaping WriteUpdates is traced and ends the thread.
            Dim wt As New Thread(
                Sub()
                    Try
                        WriteUpdates()
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Sub)
            wt.Start()

            Me.InitCacheRefillActionBlock()

            ' Connect only probes the source and sets ConnectionIsOpen; driver detection happens
            ' later, on first use.
            Connect()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This constructor starts no WriteUpdates thread; commands queued through UpdateContact run
    ''' only while a WriteUpdates loop is consuming ContactUpdates.
    ''' </summary>
    Public Sub New(ByVal campaign As Campaign)
        MyBase.New(campaign)
        Try
            Me.InitCacheRefillActionBlock()
            Connect()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub InitCacheRefillActionBlock()
        ' The block runs TriggerCacheRefill on each of its triggers, with the interval from
        ' _cacheRefillActionBlockInterval.
        Me.CacheRefillActionBlock = New TimerTriggeredActionBlock(_cacheRefillActionBlockInterval, False, Function() False, GlobalElements.CampaignTrace, True, True)
        Me.CacheRefillActionBlock.Action = AddressOf Me.TriggerCacheRefill
    End Sub

    ''' <summary>
    ''' Builds the trace prefix "name(driver): " from the current DriverType, so GetDriverType and
    ''' Connect call it again; if building fails, a fixed prefix is used.
    ''' </summary>
    Private Sub UpdateTraceHead()
        Try
            Dim campaignName As String = If(Me.Campaign IsNot Nothing, Me.Campaign.Name, Nothing)
            Trace.Head = wellevex.Tracing.Trace.CreateString(campaignName, "(", DriverType, "): ")
        Catch ex As Exception
            Trace.Error(ex)
            Trace.Head = "ContactManager: "
        End Try
    End Sub

    Private Sub TriggerCacheRefill()
        ' On a closed campaign the tick flushes the cache instead of refilling it, which hands the
        ' cached contacts back to the source.
        If Me.Campaign.Open Then
            Dim quantity As Integer = Me.GetNumberOfContactsToRefill()
            Me.RefillContacts(quantity)
        Else
            Me.FlushCache()
        End If
    End Sub

    ''' <summary>
    ''' Fetches up to quantity contacts, drops any whose ID is already cached, and places redialers
    ''' ahead of first-time contacts.
    ''' </summary>
    Private Sub RefillContacts(quantity As Integer)

        Try

            ' GetNextContacts has already marked the fetched rows MarkedForDialing by the time
            ' they are filtered here.
            Dim newContacts As Hashtable = Me.GetNextContacts(quantity)

            Trace.Info("Cache -> ",
                       "Start filling cache async. Current amount of contacts in cache: ", Me._cachedContacts.Count(),
                       ", Amount of contacts to fill: ", quantity,
                       ", Amount of contacts read from manager: ", newContacts.Count)
            '' Eliminate all duplicates from the cache

            Dim redialersToAdd As List(Of Struct_Contact) = New List(Of Struct_Contact)
            Dim contactsToAdd As List(Of Struct_Contact) = New List(Of Struct_Contact)

            ' Duplicates are checked only against the cache, by ID. A duplicate is traced together
            ' with the cached copy's success state and is not added.
            For Each CD As Struct_Contact In newContacts.Values
                If (CD Is Nothing) Then
                    Continue For
                End If

                If CD.IsRedialer Then
                    ' A linear scan of the cached values for each fetched contact.
                    If Not Me._cachedContacts.Values.Any(Function(c As Struct_Contact) c.ID = CD.ID) Then
                        redialersToAdd.Add(CD)
                    Else
                        Trace.Warning("Cache -> ", "Duplicate customer to redial found, ID:   ", CD.ID,
                                      " Name: ", CD.SurName,
                                      " State: ",
                                      Me._cachedContacts.Values.Where(Function(c As Struct_Contact) c.ID = CD.ID) _
                                          .FirstOrDefault.ConversationSuccessful.ToString())

                    End If
                Else
                    If Not Me._cachedContacts.Values.Any(Function(c As Struct_Contact) c.ID = CD.ID) Then
                        contactsToAdd.Add(CD)
                    Else
                        Trace.Warning("Cache -> ", "Duplicate customer to dial found, ID: ", CD.ID, " Name: ", CD.SurName,
                                      " State: ",
                                      Me._cachedContacts.Values.Where(Function(c As Struct_Contact) c.ID = CD.ID) _
                                          .FirstOrDefault.ConversationSuccessful.ToString())
                    End If
                End If
            Next

            ' Redialers are inserted at the index of the last redialer already in the cache, found
            ' on a snapshot list. With no cached redialer FindLastIndex returns -1, which is
            ' clamped to 0; a cache of [R, R, N] gives index 1.
            Dim cachedValues = Me._cachedContacts.Values.ToList()
            Dim lastElement = cachedValues.FindLastIndex(Function(c As Struct_Contact) c.IsRedialer)
            If lastElement < 0 Then lastElement = 0
            Me._cachedContacts.Fill(lastElement, redialersToAdd)
            ' First-time contacts go through the Fill overload that takes no index.
            Me._cachedContacts.Fill(contactsToAdd)

            ' Counts only the contacts handed to Fill, not those skipped as duplicates.
            Dim contactsToBeFilled As Integer = redialersToAdd.Count() + contactsToAdd.Count()

            Trace.Info("Cache -> ", "Tried filling ", quantity, " number of contacts into the cache, actually filled in ",
                       contactsToBeFilled,
                       ". Servertime.Now there are ", Me._cachedContacts.Count, " total contacts in the cache")
            ' Cached contacts are sent whenever something was requested, even if nothing new was
            ' added.
            If quantity > 0 Then
                Me.SendCachedContacts()
            End If

        Catch ex As Exception
            Trace.Error(ex)
        Finally
            ' The refill time is stamped even when the refill failed.
            Me._lastCacheRefillTime = wellevex.ServerTime.Now
        End Try
    End Sub

    ''' <summary>
    ''' Restart: This operation is time consuming,
    ''' Reload and Update Cache is performed in a thread.
    ''' Be carefull when changing something !!!
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub FlushCache()
        ' Runs when the campaign is no longer open (via TriggerCacheRefill) and resets every
        ' cached contact in the source so that it can be selected again.
        Try
            'we put back all contacts form the cache
            If Me.CachedContacts.Count() > 0 Then
                Trace.Info("Flush Cache with ", CachedContacts.Count, " contacts to be removed")
                Dim RemoveAtRedialer As New List(Of String)
                Dim RemoveAtFirstTime As New List(Of String)
                Dim CacheFlushed As New List(Of Struct_Contact)

                'remove contact from queue
                For Each v As VellaTo.GeneralDefinitions.Struct_Contact In CachedContacts.Values
                    If v.IsRedialer Then
                        RemoveAtRedialer.Add(v.ID)
                    Else
                        RemoveAtFirstTime.Add(v.ID)
                    End If
                    CacheFlushed.Add(v)
                Next
                'remove the contacts from the ientifier list
                For Each RemoveCD As VellaTo.GeneralDefinitions.Struct_Contact In CacheFlushed
                    Trace.Info("Flush Cache ID ", RemoveCD.ID)
                    CachedContacts.Remove(RemoveCD)
                    Trace.Info("Flush Cache remaining ", CachedContacts.Count)
                Next

                'Reset Redialer contacts
                Try
                    ' Both resets are synchronous, so the source rows are released before the
                    ' method continues.
                    UpdateRedialerContacts(RemoveAtRedialer)
                    UpdateFirstTimeContacts(RemoveAtFirstTime)

                Catch ex As VellaTo.MCCException
                    ' On MCCException, each contact still in the cache is queued on its own with
                    ' success Partial and LastState CloseCampaign; first-time contacts also get
                    ' RedialTime now.
                    Trace.Error(ex)
                    For Each cc As Struct_Contact In CachedContacts.Values
                        If Not cc.IsRedialer Then cc.RedialTime = wellevex.ServerTime.Now
                        cc.ConversationSuccessful = OutboundConversationSuccessState.Partial
                        cc.LastState = OutboundContactState.CloseCampaign
                        UpdateContact(cc)
                    Next
                End Try
                Trace.Info("Cache flushed, Servertime.Now ", CachedContacts.Count, " contacts in ", RemoveAtRedialer.Count, "/",
                           RemoveAtFirstTime.Count)

            End If
        Catch ex As Exception
            Trace.Error(ex)
        Finally
            ' Runs even if flushing failed or the cache was already empty, and SendCachedContacts
            ' is always called afterwards.
            Me._lastCacheRefillTime = wellevex.ServerTime.Now
            Me.SendCachedContacts()
        End Try
    End Sub

    'This basic allows reading a contact. Be carefull with this.
    Public Function GetTestContact() As Struct_Contact
        ' Reads one contact in test mode: filtered only by campaign name and not marked in the
        ' source. Returns Nothing if no row qualifies.
        For Each TestContact As Struct_Contact In GetNextContacts(1, True).Values
            Return TestContact
        Next
        Return Nothing
    End Function

#Region "CreateSelecteMethods"
    ''' <summary>
    ''' Returns an empty string when TableName, PrimaryKeyField or CampaignNameField is missing, and
    ''' the verbose trace names which fields are missing.
    ''' </summary>
    Private Function SQLCreateSelect(ByVal InRedial As Boolean, Optional ByVal TestMode As Boolean = False) As String
        Dim ToReturn As String = ""
        Try
            Dim CCC As Campaign = Campaign

            If Not String.IsNullOrEmpty(CCC.TableName) And Not String.IsNullOrEmpty(CCC.PrimaryKeyField) And
                    Not String.IsNullOrEmpty(CCC.CampaignNameField) Then
                ToReturn = ToReturn & "select "
                ' Each configured column is aliased to a fixed name such as PhoneField, which
                ' ExtractContact reads. Each clause ends with a comma, and the trailing one is
                ' trimmed below.
                If Not (String.IsNullOrEmpty(CCC.PrimaryKeyField)) Then ToReturn = ToReturn & " """ & CCC.PrimaryKeyField & """" & " as PrimaryKeyField,"
                If Not (String.IsNullOrEmpty(CCC.TitleField)) Then ToReturn = ToReturn & " """ & CCC.TitleField & """" & " as TitleField,"
                If Not (String.IsNullOrEmpty(CCC.FirstNameField)) Then ToReturn = ToReturn & " """ & CCC.FirstNameField & """" & " as FirstNameField,"
                If Not (String.IsNullOrEmpty(CCC.SureNameField)) Then ToReturn = ToReturn & " """ & CCC.SureNameField & """" & " as SureNameField,"
                If Not (String.IsNullOrEmpty(CCC.BirthdayField)) Then ToReturn = ToReturn & " """ & CCC.BirthdayField & """" & " as BirthdayField,"
                If Not (String.IsNullOrEmpty(CCC.BirthCityField)) Then ToReturn = ToReturn & " """ & CCC.BirthCityField & """" & " as BirthCityField,"
                If Not (String.IsNullOrEmpty(CCC.CompanyField)) Then ToReturn = ToReturn & " """ & CCC.CompanyField & """" & " as CompanyField,"
                If Not (String.IsNullOrEmpty(CCC.StreetField)) Then ToReturn = ToReturn & " """ & CCC.StreetField & """" & " as StreetField,"
                If Not (String.IsNullOrEmpty(CCC.CityField)) Then ToReturn = ToReturn & " """ & CCC.CityField & """" & " as CityField,"
                If Not (String.IsNullOrEmpty(CCC.ZIPField)) Then ToReturn = ToReturn & " """ & CCC.ZIPField & """" & " as ZIPField,"
                If Not (String.IsNullOrEmpty(CCC.CountryField)) Then ToReturn = ToReturn & " """ & CCC.CountryField & """" & " as CountryField,"
                If Not (String.IsNullOrEmpty(CCC.PhoneField)) Then ToReturn = ToReturn & " """ & CCC.PhoneField & """" & " as PhoneField,"
                If Not (String.IsNullOrEmpty(CCC.Phone2Field)) Then ToReturn = ToReturn & " """ & CCC.Phone2Field & """" & " as Phone2Field,"
                If Not (String.IsNullOrEmpty(CCC.MobilePhoneField)) Then ToReturn = ToReturn & " """ & CCC.MobilePhoneField & """" & " as MobilePhoneField,"
                If Not (String.IsNullOrEmpty(CCC.EMailField)) Then ToReturn = ToReturn & " """ & CCC.EMailField & """" & " as EMailField,"
                If Not (String.IsNullOrEmpty(CCC.LastAgentField)) Then ToReturn = ToReturn & " """ & CCC.LastAgentField & """" & " as LastAgentField,"
                If Not (String.IsNullOrEmpty(CCC.LastDialTimeField)) Then ToReturn = ToReturn & " """ & CCC.LastDialTimeField & """" & " as LastDialTimeField,"
                If Not (String.IsNullOrEmpty(CCC.RedialTimeField)) Then ToReturn = ToReturn & " """ & CCC.RedialTimeField & """" & " as RedialTimeField,"
                If Not (String.IsNullOrEmpty(CCC.LastStateField)) Then ToReturn = ToReturn & " """ & CCC.LastStateField & """" & " as LastStateField,"
                If Not (String.IsNullOrEmpty(CCC.NumberOfContactsField)) Then ToReturn = ToReturn & " """ & CCC.NumberOfContactsField & """" & " as NumberOfContactsField,"
                If Not (String.IsNullOrEmpty(CCC.ContactSuccessfulField)) Then ToReturn = ToReturn & " """ & CCC.ContactSuccessfulField & """" & " as ContactSuccessfulField,"
                If Not (String.IsNullOrEmpty(CCC.InfoBlockField)) Then ToReturn = ToReturn & " """ & CCC.InfoBlockField & """" & " as InfoBlockField,"
                If Not (String.IsNullOrEmpty(CCC.CommentField)) Then ToReturn = ToReturn & " """ & CCC.CommentField & """" & " as CommentField,"
                If Not (String.IsNullOrEmpty(CCC.AlternativeNumberToPresentField)) Then ToReturn = ToReturn & " """ & CCC.AlternativeNumberToPresentField & """" & " as AlternativeNumberToPresentField,"
                ' Removes the last comma of the column list, so ... as PhoneField, becomes ... as
                ' PhoneField.
                ToReturn = Mid(ToReturn, 1, ToReturn.Length - 1)
                ToReturn = ToReturn & " from " & """" & CCC.TableName & """" & " where "
                ' Test mode filters only by campaign name and ignores success and redial state.
                If TestMode Then
                    ' The campaign name goes into the text as a quoted literal, with single quotes
                    ' doubled by EscapeLiteral.
                    If Not (String.IsNullOrEmpty(CCC.CampaignNameField)) Then ToReturn = ToReturn & " """ & CCC.CampaignNameField & """" & " = '" & EscapeLiteral(CCC.Name) & "'"
                Else
                    'Logic for Real Select at Runtime
                    Select Case DriverType
                        Case DataDriver.Jet, DataDriver.FileMaker

                            ' Jet first-time select: this campaign's rows whose success is NotUsed
                            ' or NULL. Jet's one-argument IsNull is a test, not a replacement.
                            ' There is no time filter and no ordering.
                            If Not InRedial Then 'Standard Dial ' we do noDo some Time Filter here because if something set late the Datetime will be filtert via pickup disable
                                If Not (String.IsNullOrEmpty(CCC.CampaignNameField)) And Not (String.IsNullOrEmpty(CCC.ContactSuccessfulField)) Then
                                    ToReturn = ToReturn &
                                               " """ & CCC.CampaignNameField & """ = '" & EscapeLiteral(CCC.Name) & "' and (( """ &
                                               CCC.ContactSuccessfulField & """ = " &
                                               CType(OutboundConversationSuccessState.NotUsed, Integer) &
                                               ") or  (IsNull(""" & CCC.ContactSuccessfulField & """)))"
                                Else
                                    If String.IsNullOrEmpty(CCC.CampaignNameField) Then
                                        If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for CampaignName")
                                    Else
                                        If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for ContactSuccess")
                                    End If
                                End If
                            Else 'Normal Redial
                                If Not (String.IsNullOrEmpty(CCC.CampaignNameField)) And Not _
                                    (String.IsNullOrEmpty(CCC.ContactSuccessfulField)) And Not _
                                    (String.IsNullOrEmpty(CCC.RedialTimeField)) _
                                    Then
                                    ' Jet redial select: success Partial and RedialTime at or
                                    ' before now, or NULL. The time is written inline as an ODBC
                                    ' {ts ...} literal from IndependentTimeFormat.
                                    ToReturn = ToReturn &
                                               " """ & CCC.CampaignNameField & """ = '" & EscapeLiteral(CCC.Name) & "' and ( """ &
                                               CCC.ContactSuccessfulField & """ = " &
                                               CType(OutboundConversationSuccessState.Partial, Integer) & ")"
                                    ToReturn = ToReturn & " and ((""" & CCC.RedialTimeField & """ <= " &
                                               IndependentTimeFormat(wellevex.ServerTime.Now) & ") or (IsNull(""" &
                                               CCC.RedialTimeField & """)))"
                                Else
                                    If String.IsNullOrEmpty(CCC.CampaignNameField) Then
                                        If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for CampaignName")
                                    Else
                                        If String.IsNullOrEmpty(CCC.ContactSuccessfulField) Then
                                            If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for ContactSuccess")
                                        Else
                                            If String.IsNullOrEmpty(CCC.RedialTimeField) Then
                                                If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for RedialTime")
                                            End If
                                        End If
                                    End If
                                End If
                                ' Applies to redial selects only: rows dialed more than
                                ' RedialOccurencesAtUnreachable times are excluded. With a limit
                                ' of 3, a row at 3 is still picked and a row at 4 is not; a NULL
                                ' count fails the SQL comparison.
                                If Not String.IsNullOrEmpty(CCC.NumberOfContactsField) Then
                                    ToReturn = ToReturn & " and """ & CCC.NumberOfContactsField & """ <= " &
                                               Campaign.RedialOccurencesAtUnreachable
                                Else
                                    If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for NumberOfContacts")
                                End If
                            End If

                        Case DataDriver.SQLServer

                            If Not InRedial Then 'Standard Dial ' we do noDo some Time Filter here because if something set late the Datetime will be filtert via pickup disable
                                ' The SQL Server first-time select uses the two-argument ISNULL,
                                ' which treats a NULL success as NotUsed.
                                If Not (String.IsNullOrEmpty(CCC.CampaignNameField)) And Not (String.IsNullOrEmpty(CCC.ContactSuccessfulField)) Then
                                    ToReturn = ToReturn &
                                               " """ & CCC.CampaignNameField & """ = '" & EscapeLiteral(CCC.Name) & "' and (( """ &
                                               CCC.ContactSuccessfulField & """ = " &
                                               CType(OutboundConversationSuccessState.NotUsed, Integer) &
                                               ") or  (IsNull(""" & CCC.ContactSuccessfulField & """," &
                                               CType(OutboundConversationSuccessState.NotUsed, Integer) & ") = " &
                                               CType(OutboundConversationSuccessState.NotUsed, Integer) & "))"
                                Else
                                    If String.IsNullOrEmpty(CCC.CampaignNameField) Then
                                        If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for CampaignName")
                                    Else
                                        If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for ContactSuccess")
                                    End If
                                End If
                            Else 'Redial
                                If Not (String.IsNullOrEmpty(CCC.CampaignNameField)) And Not _
                                    (String.IsNullOrEmpty(CCC.ContactSuccessfulField)) And Not _
                                    (String.IsNullOrEmpty(CCC.RedialTimeField)) _
                                    Then
                                    ' SQL Server redial select: success Partial and RedialTime at
                                    ' or before now. Unlike the Jet variant, it does not match a
                                    ' NULL RedialTime.
                                    ToReturn = ToReturn &
                                               " """ & CCC.CampaignNameField & """ = '" & EscapeLiteral(CCC.Name) & "' and ( """ &
                                               CCC.ContactSuccessfulField & """ = " &
                                               CType(OutboundConversationSuccessState.Partial, Integer) & ")"
                                    ToReturn = ToReturn & " and (""" & CCC.RedialTimeField & """ <= " &
                                               IndependentTimeFormat(wellevex.ServerTime.Now) & ")"
                                Else
                                    If String.IsNullOrEmpty(CCC.CampaignNameField) Then
                                        If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for CampaignName")
                                    Else
                                        If String.IsNullOrEmpty(CCC.ContactSuccessfulField) Then
                                            If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for ContactSuccess")
                                        Else
                                            If String.IsNullOrEmpty(CCC.RedialTimeField) Then
                                                If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for RedialTime")
                                            End If
                                        End If
                                    End If
                                End If
                                If Not String.IsNullOrEmpty(CCC.NumberOfContactsField) Then
                                    ToReturn = ToReturn & " and """ & CCC.NumberOfContactsField & """ <= " &
                                               Campaign.RedialOccurencesAtUnreachable
                                Else
                                    If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for NumberOfContacts")
                                End If
                            End If
                            ' Both SQL Server selects are ordered by RedialTime ascending, so with
                            ' a limited read count the earliest-due rows come first. The column
                            ' name is appended without quotes here.
                            If Not (String.IsNullOrEmpty(CCC.RedialTimeField)) Then
                                ToReturn = ToReturn & " order by " & CCC.RedialTimeField & " asc"
                            Else
                                If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for RedialTime")
                            End If

                        ' Any other driver value, including NotSet, uses two-argument ISNULL forms
                        ' for success, RedialTime and contact count.
                        Case Else
                            If Not InRedial Then 'Standard Dial ' we do noDo some Time Filter here because if something set late the Datetime will be filtert via pickup disable
                                If Not (String.IsNullOrEmpty(CCC.CampaignNameField)) And Not (String.IsNullOrEmpty(CCC.ContactSuccessfulField)) Then
                                    ToReturn = ToReturn &
                                               " """ & CCC.CampaignNameField & """ = '" & EscapeLiteral(CCC.Name) & "' and (( """ &
                                               CCC.ContactSuccessfulField & """ = " &
                                               CType(OutboundConversationSuccessState.NotUsed, Integer) &
                                               ") or  (IsNull(""" & CCC.ContactSuccessfulField & """," &
                                               CType(OutboundConversationSuccessState.NotUsed, Integer) & ") = " &
                                               CType(OutboundConversationSuccessState.NotUsed, Integer) & "))"
                                Else
                                    If String.IsNullOrEmpty(CCC.CampaignNameField) Then
                                        If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for CampaignName")
                                    Else
                                        If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for ContactSuccess")
                                    End If
                                End If
                            Else 'Redial
                                If Not (String.IsNullOrEmpty(CCC.CampaignNameField)) And Not _
                                    (String.IsNullOrEmpty(CCC.ContactSuccessfulField)) And Not _
                                    (String.IsNullOrEmpty(CCC.RedialTimeField)) _
                                    Then
                                    ' Here a NULL success is replaced by NotUsed and then compared
                                    ' with Partial.
                                    ToReturn = ToReturn &
                                               " """ & CCC.CampaignNameField & """ = '" & EscapeLiteral(CCC.Name) & "' and (( """ &
                                               CCC.ContactSuccessfulField & """ = " &
                                               CType(OutboundConversationSuccessState.Partial, Integer) &
                                               ") or  (IsNull(""" & CCC.ContactSuccessfulField & """," &
                                               CType(OutboundConversationSuccessState.NotUsed, Integer) & ") = " &
                                               CType(OutboundConversationSuccessState.Partial, Integer) & "))"
                                    ' A NULL RedialTime is replaced by now, so it passes the
                                    ' at-or-before-now test.
                                    ToReturn = ToReturn & " and ((""" & CCC.RedialTimeField & """ <= " &
                                               IndependentTimeFormat(wellevex.ServerTime.Now) & ") or (IsNull(""" &
                                               CCC.RedialTimeField & """," & IndependentTimeFormat(wellevex.ServerTime.Now) &
                                               ") <= " & IndependentTimeFormat(wellevex.ServerTime.Now) & "))"
                                Else
                                    If String.IsNullOrEmpty(CCC.CampaignNameField) Then
                                        If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for CampaignName")
                                    Else
                                        If String.IsNullOrEmpty(CCC.ContactSuccessfulField) Then
                                            If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for ContactSuccess")
                                        Else
                                            If String.IsNullOrEmpty(CCC.RedialTimeField) Then
                                                If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for RedialTime")
                                            End If
                                        End If
                                    End If
                                End If
                                ' A NULL contact count counts as 0 and so passes the limit.
                                If Not String.IsNullOrEmpty(CCC.NumberOfContactsField) Then
                                    ToReturn = ToReturn & " and (""" & CCC.NumberOfContactsField & """ <= " &
                                               Campaign.RedialOccurencesAtUnreachable &
                                               " or (IsNull(""" & CCC.NumberOfContactsField & """,0) <= " &
                                               Campaign.RedialOccurencesAtUnreachable & "))"
                                Else
                                    If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for NumberOfContacts")
                                End If
                            End If

                    End Select

                End If
            Else
                ' Each missing required field is reported in the verbose trace, and the empty
                ' string is returned.
                If String.IsNullOrEmpty(CCC.TableName) Then
                    If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No Table Name")
                End If
                If String.IsNullOrEmpty(CCC.PrimaryKeyField) Then
                    If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for PrimaryKey")
                End If
                If String.IsNullOrEmpty(CCC.CampaignNameField) Then
                    If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("No field for CampaignName")
                End If
            End If
            CCC = Nothing
            ' The finished statement is traced only at verbose level.
            If TraceSwitches.CampaignTraceSwitch.TraceVerbose Then Trace.Verbose("SQL Statetment: ", ToReturn)
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return ToReturn
    End Function

    ''' <summary>
    ''' Doubles single quotes so that a value can be placed inside a SQL string literal
    ''' </summary>
    Private Shared Function EscapeLiteral(ByVal value As String) As String
        ' Nothing is returned unchanged; otherwise each single quote is doubled, so A'B becomes
        ' A''B, and the literal ends only at the quote the caller adds.
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

#End Region

#Region "Reset"

    ''' <summary>
    ''' Is to Rsetup all InUse Connections when Campaign Start
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub ResetReachedContacts()
        ' Unlike the other dispatchers, this one catches and traces the unsupported-driver
        ' exception, so campaign start continues.
        Try
            If Me.DriverType = DataDriver.NotSet Then
                GetDriverType()
            End If
            Select Case Me.DriverType
                Case DataDriver.Jet, DataDriver.FileMaker
                    ResetCachedData_Jet()

                Case DataDriver.SQLServer
                    ResetCachedData_SQL()

                Case Else
                    Trace.Info("Driver not supported")
                    Throw New Exception("Driver not Supported: " & Me.DriverType.ToString)

            End Select

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets every row holding MarkedForDialing back to NotUsed across the whole table, not only
    ''' rows with this campaign's name, so rows marked but never dialed become first-time candidates
    ''' again.
    ''' </summary>
    Private Sub ResetCachedData_SQL()
        Try
            Dim par As OdbcParameter = Nothing

            Dim parLST As New Microsoft.VisualBasic.Collection
            Dim OdbcStm As String
            With Campaign
                ' The new value NotUsed is written inline as an integer, while the old value
                ' MarkedForDialing is bound to the single ? marker.
                OdbcStm = "UPDATE " & """" & .TableName & """" & " set " & """" & .ContactSuccessfulField _
                          & """" & " = " & CType(OutboundConversationSuccessState.NotUsed, Integer) & _
                          " where """ & .ContactSuccessfulField & """ = ?"

                If (Not String.IsNullOrEmpty(.ContactSuccessfulField)) Then
                    par = New OdbcParameter("@" & .ContactSuccessfulField, DataTypes.Item(.ContactSuccessfulField))
                    par.Value = OutboundConversationSuccessState.MarkedForDialing
                End If
                Using OdbcCon As OdbcConnection = New OdbcConnection(Campaign.DataSource & ";")
                    OdbcCon.Open()
                    Dim OdbcCMD As OdbcCommand

                    OdbcCMD = New OdbcCommand(OdbcStm, OdbcCon)
                    ' Without a configured success column no parameter exists and nothing is
                    ' executed.
                    If par IsNot Nothing Then
                        OdbcCMD.Parameters.Add(par)
                        OdbcCMD.ExecuteNonQuery()
                    End If
                    OdbcCon.Close()
                End Using


            End With

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Jet/FileMaker counterpart of ResetCachedData_SQL, with an identical statement.
    ''' </summary>
    Private Sub ResetCachedData_Jet()
        Try
            Dim par As OdbcParameter = Nothing

            Dim parLST As New Microsoft.VisualBasic.Collection
            Dim OdbcStm As String
            With Campaign
                OdbcStm = "UPDATE " & """" & .TableName & """" & " set " & """" & .ContactSuccessfulField _
                          & """" & " = " & CType(OutboundConversationSuccessState.NotUsed, Integer) & _
                          " where """ & .ContactSuccessfulField & """ = ?"

                If (Not String.IsNullOrEmpty(.ContactSuccessfulField)) Then
                    par = New OdbcParameter("@" & .ContactSuccessfulField, DataTypes.Item(.ContactSuccessfulField))
                    par.Value = OutboundConversationSuccessState.MarkedForDialing
                End If
                Using OdbcCon As OdbcConnection = New OdbcConnection(Campaign.DataSource & ";")
                    OdbcCon.Open()
                    Dim OdbcCMD As OdbcCommand

                    OdbcCMD = New OdbcCommand(OdbcStm, OdbcCon)
                    If par IsNot Nothing Then
                        OdbcCMD.Parameters.Add(par)
                        OdbcCMD.ExecuteNonQuery()
                    End If
                    OdbcCon.Close()

                End Using


            End With

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Update Via Thread with Queue"

#End Region

#Region "ODBCConnectionMethods"

    ''' <summary>
    ''' Connection to Datasource via ODBC
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Connect()
        ' Opens a throwaway connection to check the data source, records the result in
        ' _connectionIsOpen and disposes the connection; nothing stays open between calls.
        Try
            Dim ODBCCon As OdbcConnection = Nothing
            If ODBCCon Is Nothing Then
                ODBCCon = New OdbcConnection(Campaign.DataSource & ";")
                ODBCCon.Open()
            Else
                If ODBCCon.DataSource <> Campaign.DataSource & ";" Then
                    ODBCCon.Dispose()
                    ODBCCon = New OdbcConnection(Campaign.DataSource & ";")
                    ODBCCon.Open()
                Else
                    If ODBCCon.State <> ConnectionState.Open Then
                        ODBCCon.Open()
                    End If
                End If
            End If
            UpdateTraceHead()
            ' DataSourceForTrace keeps passwords out of the trace.
            Trace.Info("Connection opened to ", DataSourceForTrace(), " and Driver ", ODBCCon.Driver)
            Me._connectionIsOpen = ODBCCon.State = ConnectionState.Open
            ODBCCon.Dispose()

        Catch exp As Exception
            ' On failure the campaign is notified through SendCampaignException and the flag is
            ' cleared.
            Campaign.SendCampaignException(exp, exp.ToString)
            Me._connectionIsOpen = False
            Trace.Error(exp)

        End Try
    End Sub

    ''' <summary>
    ''' The data source of the campaign without passwords, for traces
    ''' </summary>
    Private Function DataSourceForTrace() As String
        ' Parses the connection string and removes the PWD and Password keys; if parsing fails,
        ' the trace gets an empty string rather than the raw connection string.
        Try
            Dim builder As New OdbcConnectionStringBuilder(Campaign.DataSource)
            builder.Remove("PWD")
            builder.Remove("Password")
            Return builder.ConnectionString
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Detects the driver kind from substrings of the ODBC driver name, then loads the campaign
    ''' table's column types into DataTypes. Both are needed before any statement builder runs.
    ''' </summary>
    Private Sub GetDriverType()
        Try
            Using OdbcCon As OdbcConnection = New OdbcConnection(Campaign.DataSource & ";")
                OdbcCon.Open()
                Trace.Info("ODBC Driver ", OdbcCon.Driver.ToUpper)
                ' The checks run in this order and the first match wins; a name that matches none
                ' leaves DriverType unchanged.
                If OdbcCon.Driver.ToUpper.Contains("ODBCJT") Then
                    DriverType = DataDriver.Jet
                ElseIf OdbcCon.Driver.ToUpper.Contains("FMODBC") Then
                    DriverType = DataDriver.FileMaker
                ElseIf OdbcCon.Driver.ToUpper.Contains("SQLSRV") Then
                    DriverType = DataDriver.SQLServer
                ElseIf OdbcCon.Driver.ToUpper.Contains("SQLNCLI") Then
                    DriverType = DataDriver.SQLServer
                ElseIf OdbcCon.Driver.ToUpper.Contains("TDSODBC") Then
                    DriverType = DataDriver.SQLServer
                End If
                ' The trace prefix is rebuilt so it shows the detected driver.
                UpdateTraceHead()

                Try
                    GlobalElements.ServerTrace.Info("Get Fields for ODBC Tables ", DataSourceForTrace())
                    ' use 2nd connection and close as fast as possible
                    Using ODBCCon2 As New OdbcConnection(Campaign.DataSource)

                    ODBCCon2.Open()

                    ' Runs a select over the whole table only to get the reader's schema table; no
                    ' rows are read.
                    Dim cmd As New OdbcCommand("select * from """ & Campaign.TableName & """", ODBCCon2)
                    Dim rd As OdbcDataReader = cmd.ExecuteReader
                    Dim sc As DataTable = rd.GetSchemaTable

                    ' Cleared before refilling, so if the schema read fails partway, DataTypes
                    ' stays empty or partial and the builders' DataTypes.Item lookups fail for the
                    ' missing columns.
                    DataTypes.Clear()

                    For Each sRow As DataRow In sc.Rows
                        ' The first occurrence of a column name wins. The stored value is the
                        ' schema's DataType entry, whose text the key-list builders test for
                        ' "int".
                        If Not DataTypes.ContainsKey(sRow("ColumnName").ToString) Then
                            GlobalElements.ServerTrace.Info("Add Typ (", sRow("DataType"), ") for column (", sRow("ColumnName"), ")")
                            DataTypes.Add(sRow("ColumnName").ToString, sRow("DataType"))
                        End If
                    Next

                    rd.Dispose()
                    ODBCCon2.Close()
                    End Using

                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Using

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


#End Region

#Region "ODBCWriteMethods"
    'ODBC Has the problem that al fields are treated as strings !!!
    'instead we filter the fields !!!
    ''' <summary>
    ''' This is to update datasource records 
    ''' it creats an ODBC Connection at first.
    ''' works sequential; 
    ''' </summary>
    ''' <remarks>It is called by constructor and you have to wait until it has started, a cun result in a dead connection ?!</remarks>
    Private Sub WriteUpdates()
        ' Created closed; the first pass of the inner loop opens it.
        Dim OdbcCon As New OdbcConnection(Campaign.DataSource & ";")

        'start writing data from queue
        While True
            'wait until data is ther
            WaitWriter.WaitOne()
            Try
                Dim getDataTime As DateTime = wellevex.ServerTime.Now
                ' The count is read before draining, so it may differ from the number actually
                ' executed.
                Trace.Info("Start updating contacts for ", ContactUpdates.Count, " contacts")

                Dim cc As Integer = 0
                ' Each pass either executes one dequeued command or (re)opens the connection, and
                ' passes repeat until the queue is empty.
                Do
                    ' The connection is created closed, so the first pass through this loop opens
                    ' it in the Else branch and the queued commands run on the next passes. The
                    ' same happens after the connection has dropped.
                    If OdbcCon.State = ConnectionState.Open Then
                        Dim DCMD As New OdbcCommand
                        DCMD.Connection = OdbcCon
                        Try
                            'connection went up again
                            'execute enqueued updates
                            If ContactUpdates.Count > 0 Then
                                ' Counts attempts, including commands whose execution fails.
                                cc = cc + 1
                                If ContactUpdates.TryDequeue(DCMD) Then
                                    ' The connection the command was built with is replaced by the
                                    ' writer's own connection.
                                    DCMD.Connection = OdbcCon
                                    DCMD.ExecuteNonQuery()
                                End If
                            End If
                        Catch ex As Exception
                            ' A failing command has already been dequeued, so it is traced with
                            ' its text and values and then dropped; it is never retried.
                            Trace.Error(ex)
                            ServerTrace.Verbose("-------> Missed SQL: ", DCMD.CommandText)
                            For Each param As OdbcParameter In DCMD.Parameters
                                ServerTrace.Info("-------> Missed SQL: ", param.ParameterName, " ", param.Value)
                            Next
                        End Try
                    Else
                        'if connection is here just do it over
                        OdbcCon = New OdbcConnection(Campaign.DataSource & ";")
                        ' Replaces the connection when it is not open. If Open throws, the outer
                        ' catch reports it, and the remaining commands wait for the next Set on
                        ' WaitWriter.
                        OdbcCon.Open()
                    End If
                Loop While ContactUpdates.Count <> 0
                Trace.Info("contact updating for ", cc, " takes ", (wellevex.ServerTime.Now - getDataTime).TotalMilliseconds, " ms")
            Catch ex As Exception
                ' Connection failures are reported to the campaign as well as traced.
                Campaign.SendCampaignException(ex, ex.ToString)
                Trace.Error(ex)
            End Try

            ' The exit check runs only after a wake-up, which is why Close sets WaitWriter.
            If GlobalElements.ServerStopped And ContactUpdates.Count() = 0 Then
                Exit While
            End If
        End While
        Trace.Info("Campaign Contact Writer stopped")
    End Sub

    ''' <summary>
    ''' Executes on the calling thread with a fresh connection; exceptions from Open or
    ''' ExecuteNonQuery propagate to the caller.
    ''' </summary>
    Private Sub WriteSynchronous(ODBCCmd As OdbcCommand)
        Using OdbcCon As New OdbcConnection(Campaign.DataSource & ";")
            OdbcCon.Open()
            If OdbcCon.State = ConnectionState.Open Then
                ODBCCmd.Connection = OdbcCon
                ODBCCmd.Connection = OdbcCon
                ODBCCmd.ExecuteNonQuery()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Sends the info Message to the AdminUI that too many
    ''' queued ODBCwrites are unprocessed -> more than MaxODBCCacheBlockCount * CacheBlockSize
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Response_ODBCPerformance()
        ' Writes an event log entry with the DSN from the connection string and the current queue
        ' length, then passes an info message to SendOrStoreAdminMessage.
        Try
            Dim connectionStringBuilder As New OdbcConnectionStringBuilder(Campaign.DataSource)

            Dim InfoMessage As New VellaTo.AdministratorMessaging.MSG_Admin_GeneralInfo With
                    {
                        .InfoType = "ODBCPERFORMANCE",
                        .InfoHead = "INFO",
                        .InfoText = Nothing
                    }

            VellaTo.EventLogWriter.WriteEventLog(VellaTo.EventLogWriter.LogSources.CampaignServer,
                                                        VellaTo.GeneralEnums.EventLogID.ODBCServerPerformanceLow,
                                                        connectionStringBuilder.Dsn & "(Queued statements: " &
                                                        Me.ContactUpdates.Count & ")")
            ' All errors are swallowed so that a failed warning never interrupts EnqueueStatement.
            GlobalElements.SendOrStoreAdminMessage(InfoMessage)
        Catch ex As Exception
        End Try
    End Sub


#End Region

#Region "TimeHandling"
    'While the Writer Methods convert it to a ODBC dependent Time-Format
    'this funtion cooverts it directly for Queries
    Private Function IndependentTimeFormat(ByVal Stamp As DateTime) As String
        ' Produces an ODBC timestamp escape with month, day, hour, minute and second padded to two
        ' digits; month 3, day 7 at 9:05:04 gives -03-07 09:05:04. Fractions of a second are
        ' omitted, and the text goes into selects as a literal.
        Dim returnstring As String
        returnstring = "{ts '" & Stamp.Year & "-" & Stamp.Month.ToString.PadLeft(2, "0"c) & "-" & Stamp.Day.ToString.PadLeft(2, "0"c) & _
        " " & Stamp.Hour.ToString.PadLeft(2, "0"c) & ":" & Stamp.Minute.ToString.PadLeft(2, "0"c) & ":" & Stamp.Second.ToString.PadLeft(2, "0"c) & "'}"
        '{ts '2005-01-27 10:11:12'}
        Return returnstring
    End Function
#End Region

#Region "IDisposable Support"
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Exceptions raised while disposing are swallowed.
        Try
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) below.
            Dispose(True)
            GC.SuppressFinalize(Me)
        Catch ex As Exception
        End Try
    End Sub

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        Try
            If Not _disposed Then
                If disposing Then
                    ' Once WaitWriter is released and set to Nothing, later Set calls fail;
                    ' UpdateContact catches that in its Finally, and EnqueueStatement in its
                    ' catch.
                    If Me.WaitWriter IsNot Nothing Then
                        Me.WaitWriter.Dispose()
                        Me.WaitWriter = Nothing
                    End If

                    ' Releases the refill action block and clears the reference so a second
                    ' Dispose skips it.
                    If Me.CacheRefillActionBlock IsNot Nothing Then
                        Me.CacheRefillActionBlock.Dispose()
                        Me.CacheRefillActionBlock = Nothing
                    End If

                End If
                ' Set whether or not disposing was requested, so the managed resources are
                ' released at most once.
                Me._disposed = True
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

End Class
