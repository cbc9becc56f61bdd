' Models a preview-dialer outbound conversation that announces itself when built and tears itself
' down once on unregister, plus an in-memory cache of phone-number class filters backed by a SQL
' table. PreviewDialerCall's constructor broadcasts registration and skill messages. Unregister
' lets only the first caller past UnregisterLock proceed, then notifies, updates the session
' contact, finalizes state and removes the call from the shared Conversations dictionary.
' ConversationClassAdminTasks fills Phone_Table from the database, builds filter dictionaries from
' it, and writes changes back through the data adapter while holding a lock on the table,
' replicating to a standby peer unless localOnly is set. OutboundCallsGeneral writes verbose trace
' lines for conversations that have a campaign.
Imports System.Data.SqlClient
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.ConversationMessaging
Imports wellevex
Imports wellevex.Messaging
Imports wellevex.Tracing

Public Class PreviewDialerCall
    Inherits OutboundCall

    ''' <summary>
    ''' Backing field for SessionHandler; it stays Nothing until assigned, and Unregister checks for
    ''' that before calling UpdateContact.
    ''' </summary>
    Protected _SessionHandler As PreviewDialerSession

    ''' <summary>
    ''' Starts the call in the Waiting state. When CallerData is Nothing, no attached data is built
    ''' and ConversationType is left as the base constructor set it, but the call is still
    ''' registered and broadcast.
    ''' </summary>
    Public Sub New(ByVal PhoneCallID As String, ByVal Mode As ConversationType, ByVal MyGUID As String, ByVal MyCampaign As Campaign, ByVal MyLanguage As Struct_Language, ByVal CallerData As Struct_Contact)
        MyBase.New(PhoneCallID, Mode, MyGUID, MyCampaign, MyLanguage, GeneralEnums.ConversationState.Waiting)

        If CallerData IsNot Nothing Then
            Me.ConversationType = VellaTo.ConversationType.PreviewDialer
            Me.InitAttachedData(CallerData)
        Else
            Trace.Info("Can't create PhonecallDataElements, Contact: -")
        End If
        ' Both flags are set before SendAll_ConversationRegisterMessage, so the registration goes
        ' out with them already in place.
        Me.ForceFeed = False
        Me.IsRegistered = True
        SendAll_ConversationRegisterMessage(Me)

        ' The campaign's ID is sent as the SkillID, so MyCampaign must be set or the constructor
        ' throws here after registration was already broadcast.
        SendAll(New MSG_Conversation_Skill With {.GUID = ID, .ConversationID = ConversationID, .SkillID = MyCampaign.ID})
    End Sub

    Friend Property SessionHandler As PreviewDialerSession
        Get
            SessionHandler = _SessionHandler
        End Get
        Set(value As PreviewDialerSession)
            _SessionHandler = value
        End Set
    End Property

    ''' <summary>
    ''' Teardown runs once per call: later calls find isUnregistered set and return. Every step is
    ''' wrapped so a failure is traced and the remaining cleanup still runs.
    ''' </summary>
    Public Overrides Sub Unregister(reason As UnregisterReason)
        Try
            ' The lock covers only the check-and-set of the flag; Exit Sub inside SyncLock
            ' releases the lock on the way out.
            SyncLock (UnregisterLock)
                If Not (Me.isUnregistered) Then
                    ' StackFrame(1) gives the name of the method that called Unregister.
                    Trace.Info("_Unregister started, called by ", New StackFrame(1, True).GetMethod().Name, ", reason: ", reason)
                    Me._isUnregistered = True
                Else
                    Exit Sub
                End If
            End SyncLock
            Me.UnregisterReason = reason

            Try
                ' One timestamp is taken so the state change, the broadcast and the contact
                ' unregistration all carry the same time.
                Dim UnregisterTime As DateTime = ServerTime.Now
                Trace.Info("Unregister started")
                ' The agent is only unmarked while the call is Open or Monitoring; in Waiting or
                ' other states no agent release happens here.
                If Me.Agent IsNot Nothing AndAlso (State = GeneralEnums.ConversationState.Open OrElse State = GeneralEnums.ConversationState.Monitoring) Then
                    UnmarkAgent()
                End If

                RaiseUnregister()

                ' The session's contact is updated before the state becomes Finalized.
                If SessionHandler IsNot Nothing Then SessionHandler.UpdateContact()

                SetState(GeneralEnums.ConversationState.Finalized, UnregisterTime)
                SendAll(New MSG_Conversation_State With {.GUID = Me.GUID, .ChangeTime = UnregisterTime, .State = GeneralEnums.ConversationState.Finalized})
                Response_Contact_Unregister_All(Me, UnregisterTime)
            Catch ex As Exception
                Trace.Error(ex)
            Finally
                ' Runs even when the notification steps above threw, so the call always leaves the
                ' Conversations dictionary.
                Try
                    ConversationAdminTasks.Conversations.TryRemove(ID, Me)
                Catch ex As Exception
                    Trace.Error(ex)
                Finally
                    ' Registered is cleared even if TryRemove itself throws.
                    Me.Registered = False
                End Try
                Try
                    ' FinalizeMe and UnregisterTransferred run on a thread-pool task; Unregister
                    ' does not wait for them, and their exceptions only reach ServerTrace.
                    Task.Factory.StartNew(Sub()
                                              Try
                                                  FinalizeMe()
                                                  UnregisterTransferred()
                                              Catch ex As Exception
                                                  ServerTrace.Error(ex)
                                              End Try
                                          End Sub)
                    ' Runs right after the task is scheduled, so it may complete before FinalizeMe
                    ' does.
                    IndicatorEvaluatorAdminTasks.ContactEvaluators.RemoveSource(Me.ID)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Try
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Queues the customer for a skill and language by adding a SkillLanguageQueueAwaiter keyed to
    ''' the current time. TryAdd silently returns False if an equal awaiter is already queued.
    ''' </summary>
    Public Sub TransferCustomerToSkillLanguage(ByVal From As Struct_Agent, ByVal ToTarget As String, ByVal ToSkill As Struct_Skill, ByVal ToLanguage As Struct_Language)
        Try
            Dim Z As New SkillLanguageQueueAwaiter With {.ChannelType = Me.ChannelType, .GUID = GUID, .From = From.ID, .Target = ToTarget, .Skill = ToSkill, .ConversationType = ConversationType, .Language = ToLanguage}
            GlobalElements.QueueAwaiters.TryAdd(Z, ServerTime.Now)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

End Class

Friend Module ConversationClassAdminTasks
    ''' <summary>
    ''' Shared cache of the PhoneNumbers table; every method below locks on this object before
    ''' reading or changing it.
    ''' </summary>
    Private Phone_Table As New DataTable
    Private Phone_DataAdapter As New SqlDataAdapter("Select * from PhoneNumbers", GlobalElements.SQLConnectionString)
    ''' <summary>
    ''' The command builder derives insert, update and delete commands from the select, so
    ''' Phone_DataAdapter.Update can write table changes back.
    ''' </summary>
    Private Phone_CommandBuilder As New SqlCommandBuilder(Phone_DataAdapter)

    ''' <summary>
    ''' Clears the cache and refills it from the database; on failure the table may be left empty or
    ''' partly filled and the error is only traced.
    ''' </summary>
    Public Sub Load_ConversationClasses()
        Try
            Phone_Table.Clear()
            Phone_DataAdapter.Fill(Phone_Table)
            ServerTrace.Info(Phone_Table.Rows.Count, " Phone elements loaded")
            For Each Row As DataRow In Phone_Table.Rows
                Dim PhoneFilter As New Struct_ConversationClassFilter
                With PhoneFilter
                    .ID = CInt(Row("ID"))
                    .Description = CStr(Row("PhoneDescription"))
                    .Name = CStr(Row("PhoneName"))
                    .RegExpression = CStr(Row("PhoneNumber"))
                    .ConversationClass = CInt(Row("PhoneClass"))
                End With
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fresh dictionary keyed by row ID from the cached rows. Any exception, such as a
    ''' duplicate ID in Add, is traced and the entries built so far are returned.
    ''' </summary>
    Public Function Get_ConversationClasses() As Dictionary(Of Integer, Struct_ConversationClassFilter)
        Dim Result As New Dictionary(Of Integer, Struct_ConversationClassFilter)
        Try
            SyncLock Phone_Table
            For Each Row As DataRow In Phone_Table.Rows
                Dim PhoneFilter As New Struct_ConversationClassFilter
                With PhoneFilter
                    .ID = CInt(Row("ID"))
                    .Description = CStr(Row("PhoneDescription"))
                    .Name = CStr(Row("PhoneName"))
                    .RegExpression = CStr(Row("PhoneNumber"))
                    .ConversationClass = CInt(Row("PhoneClass"))
                End With
                Result.Add(PhoneFilter.ID, PhoneFilter)
            Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return (Result)
    End Function

    ''' <summary>
    ''' Same as Get_ConversationClasses but keeps only rows whose PhoneClass equals the given class
    ''' ID; an unknown class gives an empty dictionary.
    ''' </summary>
    Public Function Get_ConversationClassFilter(ByVal PhoneClass As Struct_ConversationClass) As Dictionary(Of Integer, Struct_ConversationClassFilter)
        Dim Result As New Dictionary(Of Integer, Struct_ConversationClassFilter)
        Try
            SyncLock Phone_Table
            For Each Row As DataRow In Phone_Table.Rows
                If PhoneClass.ID = CInt(Row("PhoneClass")) Then
                    Dim PhoneFilter As New Struct_ConversationClassFilter
                    With PhoneFilter
                        .ID = CInt(Row("ID"))
                        .Description = CStr(Row("PhoneDescription"))
                        .Name = CStr(Row("PhoneName"))
                        .RegExpression = CStr(Row("PhoneNumber"))
                        .ConversationClass = CInt(Row("PhoneClass"))
                    End With
                    Result.Add(PhoneFilter.ID, PhoneFilter)
                End If
            Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return (Result)
    End Function

    Public Sub Save_ConversationClass(ByVal Phone As Struct_ConversationClassFilter, ByVal localOnly As Boolean)
        Try
            SyncLock Phone_Table
                Dim blnINSERT As Boolean = False
                Dim Row As DataRow
                ' A filter is inserted when no row has its ID or when its ID is 0; for example, ID
                ' 0 always creates a new row even if a row with ID 0 exists.
                If Phone_Table.Select("ID = " & Phone.ID).Length = 0 Or Phone.ID = 0 Then
                    blnINSERT = True
                    Row = Phone_Table.NewRow()
                Else
                    blnINSERT = False
                    Row = Phone_Table.Select("ID = " & Phone.ID)(0)
                End If
                With Phone
                    Row("PhoneDescription") = .Description
                    Row("PhoneName") = .Name
                    Row("PhoneNumber") = .RegExpression
                    Row("PhoneClass") = .ConversationClass
                    ' With localOnly the incoming ID is written unchanged instead of being
                    ' generated.
                    If localOnly Then Row("ID") = .ID
                End With
                If blnINSERT Then
                    Phone_Table.Rows.Add(Row)
                    If Not localOnly Then
                        ' The new ID is computed after the row is added; its ID is still null
                        ' then, so MAX ignores it. Existing IDs 3 and 7 give 8. Because Phone now
                        ' holds that ID, the replication message below carries it.
                        Phone.ID = GetID()
                        Row("ID") = Phone.ID
                    End If
                End If
                ' Update writes inserts and edits to SQL, and AcceptChanges then marks all rows
                ' unchanged so they are not written again.
                Phone_DataAdapter.Update(Phone_Table)
                Phone_Table.AcceptChanges()
            End SyncLock
            ' Replication is sent after the lock is released, only when a standby peer exists and
            ' the change did not itself come in with localOnly.
            If GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim _MSG_Save_ConversationClassFilter As New VellaTo.ConversationClassMessaging.MSG_Save_ConversationClassFilter
                _MSG_Save_ConversationClassFilter.ConversationClassFilter = Phone
                GlobalElements.MasterStandby_PeerServer.Send_Admin_ReplicationMessage(_MSG_Save_ConversationClassFilter)
            End If
        Catch ex As Exception
            ' Database or replication failures are reported to admins as well as traced.
            GlobalElements.SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes every row with the filter's ID, saves, then removes the related skill-phone entry.
    ''' The peer is notified only when localOnly is False.
    ''' </summary>
    Public Sub Delete_ConversationClass(ByVal Phone As Struct_ConversationClassFilter, ByVal localOnly As Boolean)
        Try
            SyncLock Phone_Table
                For Each Row As DataRow In Phone_Table.Select("ID = " & Phone.ID)
                    Row.Delete()
                Next
                Phone_DataAdapter.Update(Phone_Table)
                Phone_Table.AcceptChanges()
            End SyncLock
            Call Delete_SkillPhone(Phone)
            If GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim _MSG_Delete_ConversationClassFilter As New VellaTo.ConversationClassMessaging.MSG_Delete_ConversationClassFilter
                _MSG_Delete_ConversationClassFilter.ConversationClassFilter = Phone
                GlobalElements.MasterStandby_PeerServer.Send_Admin_ReplicationMessage(_MSG_Delete_ConversationClassFilter)
            End If
        Catch ex As Exception
            GlobalElements.SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes every filter in a class along with the skill-phone entry for each number. This
    ''' overload sends no replication message.
    ''' </summary>
    Public Sub Delete_ConversationClass(ByVal PhoneClass As Struct_ConversationClass)
        Try
            SyncLock Phone_Table
                For Each Row As DataRow In Phone_Table.Select("PhoneClass = " & PhoneClass.ID)
                    Delete_SkillPhone(CStr(Row("PhoneNumber")))
                    Row.Delete()
                Next
                Phone_DataAdapter.Update(Phone_Table)
                Phone_Table.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            GlobalElements.SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns one more than the largest cached ID, or 1 for an empty table. Any error, such as all
    ''' IDs being null, also yields 1.
    ''' </summary>
    Private Function GetID() As Integer
        GetID = 1
        Try
            SyncLock (Phone_Table)
                If Phone_Table.Rows.Count > 0 Then
                    GetID = CInt(Phone_Table.Compute("MAX(ID)", "")) + 1
                Else
                    GetID = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Function
End Module

Module OutboundCallsGeneral
    ''' <summary>
    ''' Does nothing unless PowerDialerTraceSwitch is verbose. Each matching value is cast to
    ''' OutboundCall, and a failed cast ends the whole loop in the outer Catch.
    ''' </summary>
    Public Sub TraceOutboundPhoneCalls(Header As String)
        If TraceSwitches.PowerDialerTraceSwitch.TraceVerbose Then
            Try

                For Each Z As OutboundCall In (ConversationAdminTasks.Conversations.Values.Where(Function(C) (C.Campaign IsNot Nothing)))

                    If Z IsNot Nothing Then
                        Try
                            Try
                                With Z

                                    Dim From As String = ""
                                    Dim CallTo As String = ""
                                    Dim Language As String = ""
                                    Dim VIPClass As String = ""
                                    Dim PhoneClass As String = ""
                                    Dim Ready As Boolean = Nothing
                                    Dim Campaign As String = ""
                                    Dim State As String = ""
                                    Dim Unregistered As Boolean = Nothing
                                    Dim TimedOut As Boolean = Nothing

                                    ' Each field is read in its own Try, so one failing property
                                    ' keeps its default and the line is still written; VIP and
                                    ' class priorities fall back to "-1".
                                    Try : From = .Sender : Catch ex As Exception : From = "" : End Try
                                    Try : CallTo = .Recipient : Catch ex As Exception : CallTo = "" : End Try
                                    Try : Language = .Language.Name : Catch ex As Exception : Language = "" : End Try
                                    Try : VIPClass = .VIPClass.Priority.ToString : Catch ex As Exception : VIPClass = "-1" : End Try
                                    Try : PhoneClass = .ConversationClass.Priority.ToString : Catch ex As Exception : PhoneClass = "-1" : End Try
                                    Try : Ready = .IsRegistered : Catch ex As Exception : Ready = False : End Try
                                    Try : Campaign = Z.Campaign.Name : Catch ex As Exception : Campaign = "" : End Try
                                    Try : State = .State.ToString : Catch ex As Exception : State = "" : End Try
                                    Try : Unregistered = .isUnregistered : Catch ex As Exception : Unregistered = False : End Try
                                    Try : TimedOut = .TimedOut : Catch ex As Exception : TimedOut = False : End Try

                                    PowerDialerTrace.Verbose(Header, "CallID: ", .ConversationID, ": Caller: ", From & " Called: " & CallTo & " Lang: " & Language & " Campaign: " & Campaign & " VIPLevel: " & VIPClass & " PhoneClassLevel: " & PhoneClass & " Ready: " & Ready & " State: " & State & " Unregistered: " & Unregistered & " TimedOut: " & TimedOut)
                                End With
                            Catch ex As Exception
                                PowerDialerTrace.Verbose(Header, "Can't Trace for CallID ", Z.ConversationID)
                            End Try
                        Catch ex As Exception
                            PowerDialerTrace.Verbose(Header, "Phonecall is removed, next")
                        End Try
                    End If
                Next
            Catch ex As Exception
                PowerDialerTrace.Verbose(Header, "Tracing failed")
            End Try
        End If
    End Sub
End Module
