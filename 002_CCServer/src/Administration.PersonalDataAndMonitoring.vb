' Handles administration messages on the server: each HandleMessage overload takes one message
' type, does the work through an admin task module or a server helper, and then answers. Answers
' go either to the sending connection through SendMessage or to admins and/or agents through
' SendMessagesToAll, so a change made by one admin reaches the others. Overloads with a localOnly
' flag pass it unchanged to their save or delete call. Most handlers wrap their work in Try and
' log failures with AdminTrace, so an error leaves a trace entry instead of a reply. Slow work
' such as mail-setting checks, backups and personal-data handling runs on Task.Factory.StartNew,
' so the handler returns at once and any reply is sent from a pool thread.
Imports System.Data.SqlClient

Imports VellaTo
Imports VellaTo.BoilerPlateMessages
Imports VellaTo.GeneralDefinitions
Imports wellevex.Messaging
Imports wellevex.PerformanceIndicators.PerformanceIndicatorMessaging
Imports wellevex.PerformanceIndicators
Imports VellaTo.SeverityMessaging
Imports VellaTo.GeneralMessaging
Imports wellevex.Messaging.Mappings
Imports VellaTo.DatabaseSynchronisation
Imports VellaTo.CloudServerMessaging
Imports VellaTo.GeneralEnums
Imports wellevex.Tickets.Messages
Imports VellaTo.AdministratorMessaging
Imports VellaTo.GDPRMessages
Imports VellaTo.Synchronisation
Imports VellaTo.AlarmMessaging
Imports VellaTo.WallboardMessaging

Imports VellaTo.SpellCheckerDictionaryMessages
Imports System.Data.SqlTypes
Imports wellevex.DataFlow
Imports VellaTo.DatabaseFlag
Imports MimeKit
Imports VellaTo.IMAPKeywords

Partial Public Class Administration
	Inherits Struct_Administrator
	Implements IHandleMessage


#Region "Incoming messages"

#Region "Admin -> SpellCheckerDictionaries"

	''' <summary>
	''' Answers only the requesting connection with the dictionary list without contents. The
	''' incoming message serves only to select this overload. A failure is logged and not answered,
	''' so the requester then gets no reply.
	''' </summary>
	Public Sub HandleMessage(Message As MSG_SpellCheckerDictionaries_WithoutContents)
		Try
			Dim ResponseMessage As New MSG_SpellCheckerDictionaries_WithoutContents
			ResponseMessage.SpellCheckerDictionaries = Get_SpellCheckerDictionaries_WithoutContents()

			SendMessage(ResponseMessage)
		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

	Public Sub HandleMessage(Message As MSG_SpellCheckerDictionary)
		AdminTrace.Info("No yet implemented ", Message)
	End Sub

	Public Sub HandleMessage(Message As MSG_SpellCheckerDictionary_By_Language)
		AdminTrace.Info("No yet implemented ", Message)
	End Sub

	''' <summary>
	''' Reuses the request as the reply: the dictionary looked up by Message.ID is attached to the
	''' same message and sent back to the sender, so the requested ID is echoed unchanged.
	''' </summary>
	Public Sub HandleMessage(Message As MSG_SpellCheckerDictionary_By_ID)
		Try
			Message.SpellCheckerDictionary = Get_SpellCheckerDictionary(Message.ID)
			SendMessage(Message)
		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

	Public Sub HandleMessage(Message As MSG_Delete_SpellCheckerDictionary, localOnly As Boolean)
		Try
			' The dictionary is read before the delete so that its DictionaryOriginalName is still
			' available for the agents' culture message afterwards.
			Dim Dictionary = Get_SpellCheckerDictionary(Message.ID)
			' Only a successful delete is broadcast. On False nothing is sent to anyone and only
			' an error is traced. localOnly is handed to the delete unchanged.
			If Delete_SpellCheckerDictionary(Message.ID, localOnly) Then
				SendMessagesToAll.Admin_SendAll(Message)
				' If the earlier lookup returned Nothing, admins still receive the delete notice
				' but agents get no culture message.
				If Dictionary IsNot Nothing Then
					Dim CulterMessage = New MSG_Delete_SpellCheckerDictionary_By_Culture
					CulterMessage.OriginalDictionaryName = Dictionary.DictionaryOriginalName
					SendMessagesToAll.Agent_SendAll(CulterMessage)
				End If
			Else
				AdminTrace.[Error]("Deleting Template ", Message.ID, " failed")
			End If
		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

	Public Sub HandleMessage(Message As MSG_Save_SpellCheckerDictionary, localOnly As Boolean)
		Try

			' The save runs first so that both lists read below already include the change.
			SpellCheckerDictionariesAdminTasks.Save_SpellCheckerDictionary(Message.SpellCheckerDictionary, localOnly)
			' Admins get the full saved dictionary, found by DictionaryOriginalName in the list
			' with contents. With no match, FirstOrDefault yields Nothing and that is what is
			' broadcast.
			Dim ResponseMessage As New MSG_SpellCheckerDictionary() With {
				.SpellCheckerDictionary = SpellCheckerDictionariesAdminTasks.Get_SpellCheckerDictionaries_WithContents().Where(Function(d) d.DictionaryOriginalName = Message.SpellCheckerDictionary.DictionaryOriginalName).FirstOrDefault()}
			SendMessagesToAll.Admin_SendAll(ResponseMessage)


			' Agents get only the list without contents, not the changed dictionary itself.
			Dim ResponseMessage1 = New MSG_SpellCheckerDictionaries_WithoutContents() With
			{
				.SpellCheckerDictionaries = SpellCheckerDictionariesAdminTasks.Get_SpellCheckerDictionaries_WithoutContents()}
			SendMessagesToAll.Agent_SendAll(ResponseMessage1)

		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub
#End Region

#Region "BoilerPlate"

	''' <summary>
	''' Replies to the sender only, with boilerplates without contents; nothing is broadcast here.
	''' </summary>
	Public Sub HandleMessage(Message As MSG_BoilerPlates_WithoutContents)
		Try

			Dim ResponseMessage = New MSG_BoilerPlates_WithoutContents()
			ResponseMessage.BoilerPlates = BoilerPlateAdminTasks.GetBoilerPlatesWithoutContents()

			SendMessage(ResponseMessage)
		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

	Public Sub HandleMessage(Message As MSG_BoilerPlate)
		AdminTrace.Info("No yet implemented ", Message)
	End Sub

	Public Sub HandleMessage(Message As MSG_BoilerPlate_By_Language)
		AdminTrace.Info("No yet implemented ", Message)
	End Sub

	Public Sub HandleMessage(Message As MSG_BoilerPlate_By_ID)
		Try
			' As in the dictionary by-ID handler, the request object itself carries the result
			' back to the sender.
			Message.BoilerPlate = BoilerPlateAdminTasks.GetBoilerPlate(Message.ID)
			SendMessage(Message)
		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub


	''' <summary>
	''' Deletes the boilerPlateData and send MSG_Delete_BoilerPlate to admins and to agents
	''' </summary>
	''' <param name="Message"></param>
	Public Sub HandleMessage(Message As MSG_Delete_BoilerPlate, localOnly As Boolean)
		' A failed delete (False) is only traced. Neither admins nor agents are told, so their
		' lists keep the entry.
		Try
			If BoilerPlateAdminTasks.Delete_BoilerPlate(Message.ID, localOnly) Then
				SendMessagesToAll.Admin_SendAll(Message)
				SendMessagesToAll.Agent_SendAll(Message)
			Else
				AdminTrace.[Error]("Deleting Template ", Message.ID, " failed")
			End If
		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

	Public Sub HandleMessage(Message As MSG_Set_BoilerPlate, localOnly As Boolean)
		Try
			' save boilerplate
			Dim savedBoilerPlate = BoilerPlateAdminTasks.SaveBoilerPlate(Message.BoilerPlate, localOnly)

			' The reply carries the object returned by SaveBoilerPlate, not the one received, so
			' admins see the stored version.
			Dim ResponseBoilerPlate = New MSG_BoilerPlate() With {.BoilerPlate = savedBoilerPlate}
			SendMessagesToAll.Admin_SendAll(ResponseBoilerPlate)

			' Agents get the by-ID message type, with the ID taken from the saved object rather
			' than from the request.
			Dim AgentResponseBoilerPlate = New MSG_BoilerPlate_By_ID() With {.BoilerPlate = savedBoilerPlate, .ID = savedBoilerPlate.ID}
			SendMessagesToAll.Agent_SendAll(AgentResponseBoilerPlate)

		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub
#End Region

#Region "Routing Groups"

	''' <summary>
	''' Shared by all routing-group handlers. It reads the whole list and broadcasts it to every
	''' admin, so after any change each admin receives the complete current list rather than only
	''' the changed entry.
	''' </summary>
	Private Sub sendRoutingGroups_ALL()
		Try
			Dim ResponseMessage = New MSG_Get_RoutingGroups() With {
				.RoutingGroups = RoutingGroupAdminTasks.Get_RoutingGroup_List()
			}
			SendMessagesToAll.Admin_SendAll(ResponseMessage)
		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub


	' Handles save message.
	Private Sub HandleMessage(message As MSG_Save_RoutingGroup, localonly As Boolean)
		' If Save_RoutingGroup throws, the list is not re-sent, because the broadcast follows it
		' inside the same Try.
		Try
			RoutingGroupAdminTasks.Save_RoutingGroup(message.RoutingGroup, localonly)
			sendRoutingGroups_ALL()
		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

	Private Sub HandleMessage(message As MSG_Delete_RoutingGroup, localonly As Boolean)
		Try
			RoutingGroupAdminTasks.Delete_RoutingGroup(message.RoutingGroup, localonly)
			sendRoutingGroups_ALL()
		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

	''' <summary>
	''' Even a plain request is answered by a broadcast to all admins, not by a reply to the
	''' requester alone.
	''' </summary>
	Private Sub HandleMessage(message As MSG_Get_RoutingGroups, localonly As Boolean)
		Try
			sendRoutingGroups_ALL()
		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

#End Region

#Region "Administration"


	Public Sub HandleMessage(Message As MSG_Check_SMTP_Settings)
		' The check runs on a pool task so the message handler returns at once. The answer echoes
		' RequestID and Configuration so the admin can match it to the settings tested.
		Dim WorkerThread = Task.Factory.StartNew(Sub()
													 ' CheckSMTPSettings yields Nothing on success and
													 ' text otherwise. Result is True exactly when that
													 ' text is Nothing; a returned message gives Result
													 ' False and the message in ResultText.
													 Dim response = ServerDataAdminTasks.CheckSMTPSettings(Message)
													 Dim responseMessage = New MSG_Check_SMTP_Result() With {.RequestID = Message.RequestID, .Configuration = Message.Configuration, .Result = response Is Nothing, .ResultText = response}
													 SendMessage(responseMessage)
												 End Sub)

	End Sub

	''' <summary>
	''' Uses the same pattern as the SMTP check, but only Message.Configuration is passed to the
	''' check. The lambda has no Try, so if CheckPOP3Settings throws, no result message is sent.
	''' </summary>
	Public Sub HandleMessage(Message As MSG_Check_POP_Settings)
		Dim WorkerThread = Task.Factory.StartNew(Sub()
													 Dim response = ServerDataAdminTasks.CheckPOP3Settings(Message.Configuration)
													 Dim responseMessage = New MSG_Check_POP_Result() With {.RequestID = Message.RequestID, .Configuration = Message.Configuration, .Result = response Is Nothing, .ResultText = response}
													 SendMessage(responseMessage)
												 End Sub)

	End Sub

#Region "GDPR"

	Public Sub HandleMessage(message As MSG_AnonymizePersonalData, localonly As Boolean)

		' The three steps run one after another on a single pool task: tickets, then tracking,
		' then conversation data. The handler returns before any of them finishes and sends no
		' reply. Each step catches its own exceptions, so a failure in one does not stop the next.
		Dim AnonymizeThread = Task.Factory.StartNew(Sub()
														Dim AnonymizedTickets As Integer = AnonymizeRecordingData(message.PersonalData, message.NumberOfCharsToHide)
														Dim AnonymizedTracking As Integer = AnonymizeTrackingData(message.PersonalData, message.NumberOfCharsToHide)
														Dim AnonymizedEdgeConvo As Integer = AnonymizeConversationAttachedData(message.PersonalData, message.NumberOfCharsToHide)
													End Sub)
	End Sub


	Private Function AnonymizeTrackingData(personalData As String, numberOfCharsToHide As Integer) As Integer
		Dim resultInt As Integer
		Try

			Using sqlConnection As New SqlConnection(SQLConnectionString)
				sqlConnection.Open()
				If sqlConnection.State = ConnectionState.Open Then
					Using sqlCommand As New SqlCommand
						sqlCommand.CommandText = ""

						resultInt = sqlCommand.ExecuteNonQuery
					End Using
				End If
			End Using
		Catch ex As Exception
			AdminTrace.Error(ex)
		End Try

		Return resultInt
	End Function

	Private Function AnonymizeConversationAttachedData(personalData As String, numberOfCharsToHide As Integer) As Integer
		Dim resultInt As Integer
		Try

			Using sqlConnection As New SqlConnection(SQLConnectionString)
				sqlConnection.Open()
				If sqlConnection.State = ConnectionState.Open Then
					Using sqlCommand As New SqlCommand
						sqlCommand.CommandText = ""

						resultInt = sqlCommand.ExecuteNonQuery
					End Using
				End If
			End Using
		Catch ex As Exception
			AdminTrace.Error(ex)
		End Try

		Return resultInt
	End Function

	''' <summary>
	''' Delegates to TicketService. On an exception the trace is written and the default 0 is
	''' returned.
	''' </summary>
	Private Function AnonymizeRecordingData(personalData As String, numberOfCharsToHide As Short) As Integer
		Dim resultInt As Integer
		Try
			resultInt = TicketService.AnonymizePersonalDataFromTickets(personalData, numberOfCharsToHide)
		Catch ex As Exception
			AdminTrace.Error(ex)
		End Try

		Return resultInt
	End Function


	Public Sub HandleMessage(message As MSG_DeletePersonalData, localOnly As Boolean)

		' Same shape as the anonymize handler: tickets, tracking, then conversation data, run in
		' sequence on one task with no reply.
		Dim DeleteThread = Task.Factory.StartNew(Sub()
													 Dim DeletedTickets As Integer = DeleteRecordingData(message.PersonalData)
													 Dim DeletedTracking As Integer = DeleteTrackingData(message.PersonalData)
													 Dim DeletedEdgeConvo As Integer = DeleteConversationAttachedData(message.PersonalData)
												 End Sub)
	End Sub

	Private Function DeleteTrackingData(personalData As String) As Integer
		Dim resultInt As Integer
		Try
			Using sqlConnection As New SqlConnection(SQLConnectionString)
				sqlConnection.Open()
				If sqlConnection.State = ConnectionState.Open Then
					Using sqlCommand As New SqlCommand
						sqlCommand.CommandText = ""

						resultInt = sqlCommand.ExecuteNonQuery
					End Using
				End If
			End Using
		Catch ex As Exception
			AdminTrace.Error(ex)
		End Try

		Return resultInt
	End Function

	Private Function DeleteConversationAttachedData(personalData As String) As Integer
		Dim resultInt As Integer
		Try
			Using sqlConnection As New SqlConnection(SQLConnectionString)
				sqlConnection.Open()
				If sqlConnection.State = ConnectionState.Open Then
					Using sqlCommand As New SqlCommand
						sqlCommand.CommandText = ""

						resultInt = sqlCommand.ExecuteNonQuery
					End Using
				End If
			End Using
		Catch ex As Exception
			AdminTrace.Error(ex)
		End Try

		Return resultInt
	End Function


	''' <summary>
	''' Mirrors AnonymizeRecordingData without the character count; exceptions are traced and yield
	''' 0.
	''' </summary>
	Private Function DeleteRecordingData(personalData As String) As Integer
		Dim resultInt As Integer
		Try
			resultInt = TicketService.DeletePersonalDataFromTickets(personalData)
		Catch ex As Exception
			AdminTrace.Error(ex)
		End Try

		Return resultInt
	End Function

#End Region

	Public Sub HandleMessage(Message As MSG_LicensingProxy)
		Try
			' Nothing or an empty name disables the proxy. Any other name enables it together with
			' LicensingProxyPort, and the port is not used in the disable case.
			If String.IsNullOrEmpty(Message.LicensingProxyName) Then
				MCCLicensingModule.Licensing.DisableProxy()
			Else
				MCCLicensingModule.Licensing.EnableProxy(Message.LicensingProxyName, Message.LicensingProxyPort)
			End If

			' Runs after the change, so what it reports reflects the new proxy setting. If
			' enabling or disabling throws, this call is skipped.
			Response_LicensingProxy_All()

		Catch ex As Exception
			AdminTrace.Error(ex)
		End Try
	End Sub

	Public Sub HandleMessage(Message As DispatcherMessaging.MSG_Dispatcher_ServerState)
		Try
			' Passes the new state on and tags the change with ServerStateChangeSource.Dispatcher.
			GlobalElements.UpdateServerStateViaDispatcher(Message.State, ServerStateChangeSource.Dispatcher)
		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub
#End Region 'Administration

#Region "Statistics"

	Public Sub HandleMessage(Message As MSG_Sync_RealtimeStatistics)
		Try
			' Only a server that has a peer and is in ServerState.Active forwards the message.
			' Otherwise the message is dropped without any reply.
			If MasterStandby_PeerServer IsNot Nothing Then
				If MCCServerData.State = ServerState.Active Then
					' this is the master
					' forward message to standby server
					Dim SendMessage = Message
					' The statistics carried in are replaced by this server's
					' RealtimeConversationStatistics before the message is sent to the peer.
					SendMessage.RealtimeConversationStatistics = RealtimeConversationStatistics
					MasterStandby_PeerServer.Send_Message(SendMessage, True)
				End If
			End If

		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub
#End Region 'Statistics

#Region "Performance Indicators"

#Region "Severity Mappings"

	Public Sub HandleMessage(Message As MSG_SeverityMappings)
		Try

			' Answers through Response_SeverityMappings, while the change handlers below use the
			' _All variant.
			Response_SeverityMappings()


		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

	Public Sub HandleMessage(Message As MSG_Save_SeverityMapping, localOnly As Boolean)
		Try

			' After the save, the mapping list is re-sent through Response_SeverityMappings_All;
			' localOnly is forwarded to the task.
			SeverityMappingAdminTasks.SaveSeverityMapping(Message.Mapping, localOnly)
			Response_SeverityMappings_All()

		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

	Public Sub HandleMessage(Message As MSG_Delete_SeverityMapping, localOnly As Boolean)
		Try

			SeverityMappingAdminTasks.Delete_SeverityMapping(Message.Mapping, localOnly)

			Response_SeverityMappings_All()


		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub


#End Region

#Region "PI"

	Public Sub HandleMessage(Message As MSG_PerformanceIndicators)
		Try
			Response_PerformanceIndicators()

		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

	Public Sub HandleMessage(Message As MSG_Save_PerformanceIndicator, localOnly As Boolean)
		Try
			' A saved PI causes both lists to be re-sent, PIs first and then severity mappings.
			PerformanceIndicatorAdminTasks.SavePerformanceIndicator(Message.PerformanceIndicator, localOnly)


			Response_PerformanceIndicators_All()
			Response_SeverityMappings_All()

		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

	Public Sub HandleMessage(Message As MSG_Delete_PerformanceIndicator, localOnly As Boolean)
		Try
			' No result of the delete is checked before both lists are re-sent, in the same order
			' as after a save.
			PerformanceIndicatorAdminTasks.Delete_PerformanceIndicator(Message.PerformanceIndicator, localOnly)


			Response_PerformanceIndicators_All()
			Response_SeverityMappings_All()
		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

#End Region
	Public Sub HandleMessage(Message As MSG_Alarm_Close)
		Try


			Dim alarmOut As Alarm = Nothing
			' An ID that is not in ActiveAlarms is ignored silently. Only an alarm that is found
			' gets closed through CloseManually.
			If ActiveAlarms.TryGetValue(Message.ID, alarmOut) Then
				alarmOut.CloseManually()
			End If

		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

#End Region

#Region "Alarms"

	Public Sub HandleMessage(Message As MSG_Alarms)
		Try

			' The request is reused as the reply, with Alarms filled from the active list.
			Dim ResponseMessage = Message
			ResponseMessage.Alarms = GetActiveAlarmsList()
			SendMessage(ResponseMessage)

		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

	Public Sub HandleMessage(Message As MSG_Closed_Alarms)
		Try

			Dim ResponseMessage = Message
			' Count and UptoSeverityLevel from the request bound the closed alarms that are
			' returned; the reply goes to the sender only.
			ResponseMessage.Alarms = GetClosedAlarmsList(Message.Count, Message.UptoSeverityLevel)
			SendMessage(ResponseMessage)

		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

#Region "Severities"

	Public Sub HandleMessage(Message As MSG_Severities)
		Try
			Dim ResponseMessage = Message
			ResponseMessage.Severities = GetSeverityList()

			SendMessage(ResponseMessage)

		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

	Public Sub HandleMessage(Message As MSG_Save_Severity, localOnly As Boolean)
		Try

			' After the save, a fresh MSG_Severities with the whole list goes to every admin;
			' agents are not notified.
			SaveSeverity(Message.Severity, localOnly)

			Dim ResponseMessage = New MSG_Severities()
			ResponseMessage.Severities = GetSeverityList
			SendMessagesToAll.Admin_SendAll(ResponseMessage)

		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

	Public Sub HandleMessage(Message As MSG_Delete_Severity, localOnly As Boolean)
		Try

			' The same full-list broadcast to admins follows a delete.
			Delete_Severity(Message.Severity, localOnly)

			Dim ResponseMessage = New MSG_Severities()
			ResponseMessage.Severities = GetSeverityList
			SendMessagesToAll.Admin_SendAll(ResponseMessage)

		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

#End Region

#End Region

#Region "Backups"

	Public Sub HandleMessage(Message As MSG_Admin_GetBackups)
		Try
			' The Catch only covers starting the task. The list is built and sent later on a pool
			' thread, outside this Try.
			Dim WorkerThread = Task.Factory.StartNew(Sub()
														 SendMessage(New MSG_Admin_GetBackups With {.BackupFiles = GetBackups()})
													 End Sub)
		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

	Public Sub HandleMessage(Message As MSG_Admin_Create_Backup)
		Try
			Dim WorkerThread = Task.Factory.StartNew(Sub()
														 ' FileName starts as Nothing. After CreateBackup
														 ' runs, it is returned to the sender as BackupFile
														 ' together with the Boolean Status.
														 Dim FileName As String = Nothing
														 Dim Status As Boolean = CreateBackup(FileName)
														 SendMessage(New MSG_Admin_Create_Backup With {.BackupFile = FileName, .Status = Status})
													 End Sub)
		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

	Public Sub HandleMessage(Message As MSG_Admin_Restore_Backup)
		Try
			Dim WorkerThread = Task.Factory.StartNew(Sub()
														 ' The reply echoes the requested BackupFile with
														 ' RestoreBackup's Boolean status, so the admin can
														 ' match each answer to its file.
														 SendMessage(New MSG_Admin_Restore_Backup With {.BackupFile = Message.BackupFile, .Status = RestoreBackup(Message.BackupFile)})
													 End Sub)
		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

	Public Sub HandleMessage(Message As MSG_Admin_Delete_Backup)
		Try
			Dim WorkerThread = Task.Factory.StartNew(Sub()
														 ' Uses the same echo pattern for deletion: the
														 ' requested file name plus DeleteBackup's status.
														 SendMessage(New MSG_Admin_Delete_Backup With {.BackupFile = Message.BackupFile, .Status = DeleteBackup(Message.BackupFile)})
													 End Sub)
		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub


#End Region

#Region "Wallboards"

	Public Sub HandleMessage(Message As MSG_Save_Wallboard_Configuration, localOnly As Boolean)
		Try

			' The configuration list is read after the save and handed to
			' Response_WallboardConfigurations_All, so what is sent includes the change.
			WallboardConfigurationsAdminTasks.Save_WallboardConfiguration(Message.WallboardConfiguration, localOnly)
			Response_WallboardConfigurations_All(WallboardConfigurationsAdminTasks.Get_WallboardConfigurationsList)

		Catch ex As Exception
			AdminTrace.Error(TraceHead, ex)
		End Try
	End Sub

#End Region

#End Region 'Incoming messages

End Class ' Administration
