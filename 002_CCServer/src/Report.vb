' Wraps one stored report definition and turns its calendar appointments into rendered, exported
' and mailed report files. Update copies the definition in and requests or releases the
' scheduled-reports license feature. It derives AutoRunState from the license and raises
' OnAutoRunStateChanged when that state moves. A calendar appointment change starts a low-priority
' thread that calls RenderReport. RenderReport loads the stored layout, fills its parameters,
' exports a file, copies it into the configured report folder and queues an e-mail. The shared
' RenderLock and CurrentRenderTime make renders of all Report instances run one at a time and
' share one timer.
Imports System.IO
Imports DevExpress.Data.Filtering
Imports System.Threading
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraReports.Parameters
Imports wellevex.LicensingFramework
Imports wellevex.Reporting
Imports VellaTo

''' <summary>
''' Adds licensing and scheduled rendering on top of the plain report definition fields it inherits.
''' </summary>
Public Class Report
	Inherits GeneralDefinitions.Struct_Report

	''' <summary>
	''' Rebuilt from the current Name on each Update.
	''' </summary>
	Private TraceHead As String = String.Empty

	''' <summary>
	''' Declared WithEvents so the handler at the end of the class receives booked-feature changes;
	''' it must be assigned before Update runs, because Update dereferences it.
	''' </summary>
	Private WithEvents FeatureSetRequester As FeatureSetRequester
	''' <summary>
	''' Raised only when AutoRunState after Update or Terminate differs from its value before the
	''' call.
	''' </summary>
	Public Event OnAutoRunStateChanged As EventHandler(Of AutoRunStateEventArgs)

	''' <summary>
	''' Copies the definition fields, then derives AutoRunState. A calendar with at least one
	''' appointment requests the feature, giving Enabled if it is booked at once and Disabled if
	''' not. Otherwise the feature is released and the state is NotUsed. For example, two
	''' appointments without a granted license give Disabled; a later grant re-runs Update and
	''' switches to Enabled.
	''' </summary>
	Public Sub Update(Data As GeneralDefinitions.Struct_Report)
		Try
			' Captured before any field is overwritten so the change test compares against the
			' previous state.
			Dim LastAutoRunState As VellaTo.AutoRunState = Me.AutoRunState

			With Data
				Me.Description = .Description
				Me.DesignID = .DesignID
				Me.ID = .ID
				Me.Name = .Name
				Me.OwnerID = .OwnerID
				Me.ReportType = .ReportType
				Me.Parameters = .Parameters
				Me.AutoRunCalendar = .AutoRunCalendar
			End With

			TraceHead = "Report " & Name & ": "

			' Short-circuits on a missing calendar or appointment list before counting.
			If Not Data.AutoRunCalendar Is Nothing AndAlso Not Data.AutoRunCalendar.Appointments Is Nothing AndAlso Data.AutoRunCalendar.Appointments.Count > 0 Then
				' A request is not a grant, so BookedFeatures is checked right after; a later
				' grant arrives through BookedFeatureSetChanged.
				FeatureSetRequester.RequestAdditionalFeature(FeatureType.SERVER_ScheduledReports)
				If FeatureSetRequester.BookedFeatures.Contains(FeatureType.SERVER_ScheduledReports) Then
					AutoRunState = VellaTo.AutoRunState.Enabled
				Else
					AutoRunState = VellaTo.AutoRunState.Disabled
				End If
			Else
				FeatureSetRequester.TryRemoveFeature(FeatureType.SERVER_ScheduledReports)
				AutoRunState = VellaTo.AutoRunState.NotUsed
			End If

			If AutoRunState <> LastAutoRunState Then
				RaiseEvent OnAutoRunStateChanged(Me, New AutoRunStateEventArgs With {.AutoRunState = Me.AutoRunState})
			End If
		Catch ex As Exception
			' Exceptions are logged and swallowed, so a failure partway leaves some fields copied
			' and AutoRunState unchanged.
			ReportGeneral.Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Renders only when the calendar has an active appointment with data and the server is Active.
	''' The work runs on a new lowest-priority thread so the code raising the calendar event is not
	''' held up by rendering.
	''' </summary>
	Private Sub OnRenderCalendar_Changed(sender As Object, e As GeneralDefinitions.Struct_Report_AutoRenderConfig) Handles AutoRunCalendar.OnAppointmentDataChanged
		Try
			If Me.AutoRunCalendar.HasActiveAppointment AndAlso Not Me.AutoRunCalendar.CurrentAppointmentData Is Nothing Then
				If ServerDataAdminTasks.MCCServerData.State = GeneralEnums.ServerState.Active Then
					' The worker receives e.Clone instead of e. Its body catches everything,
					' because an unhandled exception on a raw thread would end the process.
					Dim worker = New Thread(CType(Sub()
													  Try
														  RenderReport(e.Clone)
													  Catch ex As Exception
														  ReportGeneral.Trace.Error(ex)
													  End Try
												  End Sub, ThreadStart))
					worker.Priority = ThreadPriority.Lowest
					worker.Start()
				End If
			End If
		Catch ex As Exception
			ReportGeneral.Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Releases this report's license by requesting an empty feature set and forces NotUsed,
	''' raising the event if the state was something else.
	''' </summary>
	Public Sub Terminate()
		Try
			Dim LastAutoRunState As VellaTo.AutoRunState = Me.AutoRunState

			FeatureSetRequester.RequestFeatureSet(New FeatureType() {})

			AutoRunState = VellaTo.AutoRunState.NotUsed
			If AutoRunState <> LastAutoRunState Then
				RaiseEvent OnAutoRunStateChanged(Me, New AutoRunStateEventArgs With {.AutoRunState = Me.AutoRunState})
			End If
		Catch ex As Exception
			ReportGeneral.Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Shared by every instance. It is restarted at the start of each licensed render, read for the
	''' %REPORTRENDERTIME% placeholder, and reset when the render ends.
	''' </summary>
	Public Shared CurrentRenderTime As New Stopwatch
	''' <summary>
	''' Serializes renders across all Report instances, so only one report body executes at a time.
	''' </summary>
	Private Shared RenderLock As New Object

	''' <summary>
	''' Renders only while Enabled. It computes the report period in the configured time zone, then
	''' does the rest under RenderLock: load layout, set parameters, export, copy to the report
	''' folder, queue mail.
	''' </summary>
	Private Sub RenderReport(renderConfig As GeneralDefinitions.Struct_Report_AutoRenderConfig)
		Try
			If Me.AutoRunState = VellaTo.AutoRunState.Enabled Then
				' A time zone id that matches no installed zone falls back to UTC.
				Dim targetTimeZone As TimeZoneInfo = TimeZoneInfo.GetSystemTimeZones.Where(Function(TZ) TZ.Id = renderConfig.TimeZoneID).FirstOrDefault
				If targetTimeZone Is Nothing Then targetTimeZone = TimeZoneInfo.Utc

				ReportGeneral.Trace.Info("Render Report ", Me.Name, "(", Me.ID, ") in TimeZone ", targetTimeZone.Id)

				' Shifts server time by the zone's current offset in two parts. For +05:30 that
				' adds 5 hours, then 30 minutes; for -03:30, Hours is -3 and Minutes is -30, and
				' both are added.
				Dim currenttime = wellevex.ServerTime.Now
				currenttime = currenttime.AddHours(targetTimeZone.GetUtcOffset(Now).Hours)
				currenttime = currenttime.AddMinutes(targetTimeZone.GetUtcOffset(Now).Minutes)

				ReportGeneral.Trace.Info("Render Report ", Me.Name, "(", Me.ID, ") current time in TimeZone ", currenttime)

				' The period start comes from the shifted time and the grouping type and count;
				' the end is derived from that start, not from the current time.
				Dim startTime As DateTime = myccReport.StartTimeElement(currenttime, renderConfig.Report_Group_Time_Type, renderConfig.Report_Group_Time_Count)
				Dim endTime As DateTime = myccReport.EndTimeElement(startTime, renderConfig.Report_Group_Time_Type, renderConfig.Report_Group_Time_Count)

				SyncLock RenderLock
					' The license is checked again inside the lock, since it may have been revoked
					' while this thread waited for another render.
					If FeatureSetRequester.BookedFeatures.Contains(FeatureType.SERVER_ScheduledReports) Then
						' Reset before Start so elapsed time covers only this render.
						CurrentRenderTime.Reset()
						CurrentRenderTime.Start()

						ReportGeneral.Trace.Info("Render Report ", Me.Name, "(", Me.ID, ") StartTime = ", startTime, ", EndTime = ", endTime, " in time zone: ", targetTimeZone)

						Dim ExportFileName As String = String.Empty

						Using Report As New myccReport
							' Base path with no extension; the export format adds one below.
							Dim FileName As String = GetFileName()

							If Not targetTimeZone Is Nothing Then
								Report.HourOffset = targetTimeZone.GetUtcOffset(Now).Hours
								Report.MinuteOffset = targetTimeZone.GetUtcOffset(Now).Minutes
							End If

							Dim renderConfigDeRef As GeneralDefinitions.Struct_Report_AutoRenderConfig = renderConfig
							Dim ReportDesign As GeneralDefinitions.Struct_ReportDesign = ReportDesignAdminTasks.Get_ReportDesign(Me.DesignID)
							' The stored design bytes feed LoadLayout, which reads from the
							' stream's current position, so it is set to zero first.
							Dim memoryStream As New MemoryStream(ReportDesign.Design)
							memoryStream.Flush()
							memoryStream.Position = 0
							Report.LoadLayout(memoryStream)
							Dim dataSource As DevExpress.DataAccess.Sql.SqlDataSource = Report.DataSource
							' Overrides whatever connection the stored layout carries with the
							' server's configured database, using SQL Server authentication.
							dataSource.ConnectionParameters = New DevExpress.DataAccess.ConnectionParameters.MsSqlConnectionParameters(
							ServerDataAdminTasks.MCCServerData.DatabaseServer, ServerDataAdminTasks.MCCServerData.DatabaseName, "myContactCenterReport",
							"<DB_PASSWORD>", DevExpress.DataAccess.ConnectionParameters.MsSqlAuthorizationType.SqlServer)

							' Each layout parameter is matched by name to a stored parameter, and
							' the first matching type test wins. With no stored match, ReportParam
							' is Nothing, every test fails, and the layout keeps its own value.
							For Each Parameter In Report.Parameters
								Dim ReportParam As ReportParameter = Me.Parameters.Where(Function(Param) Param.Name = Parameter.Name).FirstOrDefault
								If TypeOf ReportParam Is ReportMultiValueParameter(Of Integer) Then
									Parameter.Value = DirectCast(ReportParam, ReportMultiValueParameter(Of Integer)).Value
								ElseIf TypeOf ReportParam Is ReportSingleValueParameter(Of Long) Then
									Parameter.Value = DirectCast(ReportParam, ReportSingleValueParameter(Of Long)).Value
								ElseIf TypeOf ReportParam Is ReportSingleValueParameter(Of String) Then
									Parameter.Value = DirectCast(ReportParam, ReportSingleValueParameter(Of String)).Value
								ElseIf TypeOf ReportParam Is ReportSingleValueParameter(Of Double) Then
									Parameter.Value = DirectCast(ReportParam, ReportSingleValueParameter(Of Double)).Value
								ElseIf TypeOf ReportParam Is ReportSingleValueParameter(Of Date) Then
									' Date parameters named StartTime and EndTime receive the
									' computed period, not their stored values.
									If Parameter.Name = "StartTime" Then
										Parameter.Value = startTime
									ElseIf Parameter.Name = "EndTime" Then
										Parameter.Value = endTime
									Else
										Parameter.Value = DirectCast(ReportParam, ReportSingleValueParameter(Of Date)).Value
									End If
								ElseIf TypeOf ReportParam Is ReportMultiValueParameter(Of TimeSpan) Then
									Parameter.Value = DirectCast(ReportParam, ReportMultiValueParameter(Of TimeSpan)).Value
								ElseIf TypeOf ReportParam Is ReportSingleValueParameter(Of Date) Then
									Parameter.Value = DirectCast(ReportParam, ReportSingleValueParameter(Of Date)).Value
								ElseIf TypeOf ReportParam Is ReportMultiValueParameter(Of Double) Then
									Parameter.Value = DirectCast(ReportParam, ReportMultiValueParameter(Of Double)).Value
								ElseIf TypeOf ReportParam Is ReportMultiValueParameter(Of Long) Then
									Parameter.Value = DirectCast(ReportParam, ReportMultiValueParameter(Of Long)).Value
								ElseIf TypeOf ReportParam Is ReportSingleValueParameter(Of Integer) Then
									Parameter.Value = DirectCast(ReportParam, ReportSingleValueParameter(Of Integer)).Value
								ElseIf TypeOf ReportParam Is ReportSingleValueParameter(Of Long) Then
									Parameter.Value = DirectCast(ReportParam, ReportSingleValueParameter(Of Long)).Value
								ElseIf TypeOf ReportParam Is ReportMultiValueParameter(Of String) Then
									Parameter.Value = DirectCast(ReportParam, ReportMultiValueParameter(Of String)).Value
								ElseIf TypeOf ReportParam Is ReportSingleValueParameter(Of String) Then
									Parameter.Value = DirectCast(ReportParam, ReportSingleValueParameter(Of String)).Value
								End If

								ReportGeneral.Trace.Info("Report Parameter: ", Parameter.Name, " with values: ", Parameter.DisplayValue)
							Next

							' The extension chosen here is reused for the folder copy and the mail
							' attachment name.
							Dim fileExtency As String = ".unknown"
							Select Case renderConfig.Render_Receivers_SMTPServer_ExportFormat
								Case DevExpress.XtraPrinting.ExportFormat.Pdf
									fileExtency = ".pdf"
									Report.ExportToPdf(String.Concat(FileName, fileExtency))
								Case DevExpress.XtraPrinting.ExportFormat.Html
									fileExtency = ".htm"
									Report.ExportToHtml(String.Concat(FileName, fileExtency))
								Case DevExpress.XtraPrinting.ExportFormat.Mht
									fileExtency = ".mht"
									Report.ExportToMht(String.Concat(FileName, fileExtency))
								Case DevExpress.XtraPrinting.ExportFormat.Rtf
									fileExtency = ".rtf"
									Report.ExportToRtf(String.Concat(FileName, fileExtency))
								Case DevExpress.XtraPrinting.ExportFormat.Xls
									fileExtency = ".xls"
									Report.ExportToXls(String.Concat(FileName, fileExtency))
								Case DevExpress.XtraPrinting.ExportFormat.Xlsx
									fileExtency = ".xlsx"
									Report.ExportToXlsx(String.Concat(FileName, fileExtency))
								Case DevExpress.XtraPrinting.ExportFormat.Csv
									fileExtency = ".csv"
									Dim exportOptions = New DevExpress.XtraPrinting.CsvExportOptions()
									' CSV and text exports take their separator from the render
									' configuration.
									exportOptions.Separator = renderConfig.TextFileSeperator
									Report.ExportToCsv(String.Concat(FileName, fileExtency), exportOptions)
								Case DevExpress.XtraPrinting.ExportFormat.Text
									fileExtency = ".txt"
									Report.ExportToText(String.Concat(FileName, fileExtency), New DevExpress.XtraPrinting.TextExportOptions With {.Separator = renderConfig.TextFileSeperator})
								Case DevExpress.XtraPrinting.ExportFormat.Image
									fileExtency = ".png"
									Report.ExportToImage(String.Concat(FileName, fileExtency), New DevExpress.XtraPrinting.ImageExportOptions(System.Drawing.Imaging.ImageFormat.Png))
							End Select

							If Not String.IsNullOrEmpty(ExportFileName) Then
								FileName = String.Empty
							End If

							' A separate Try, so a failure saving to the report folder is logged
							' and mailing still proceeds.
							Try
								If Not String.IsNullOrEmpty(FileName) AndAlso Not String.IsNullOrEmpty(ServerDataAdminTasks.MCCServerData.ReportLocation) Then
									' Files go into a subfolder named after the report. The
									' containment check rejects a Name that resolves outside the
									' report location, for example one containing "..".
									Dim ReportLocation As String = String.Concat(ServerDataAdminTasks.MCCServerData.ReportLocation, "\", Me.Name)
									If Not IsInsideFolder(ServerDataAdminTasks.MCCServerData.ReportLocation, ReportLocation) Then
										Throw New InvalidOperationException(String.Concat("Report location is outside of the report folder: ", ReportLocation))
									End If
									If Not My.Computer.FileSystem.DirectoryExists(ReportLocation) Then
										My.Computer.FileSystem.CreateDirectory(ReportLocation)
									End If

									' The configured template supplies the file name; its
									' placeholders are substituted below.
									Dim targetFileName As String = String.Concat(ReportLocation, "\", ServerDataAdminTasks.MCCServerData.ReportFileNameTemplate)
									ReportGeneral.Trace.Info("Render Report ", Me.Name, "(", Me.ID, ") start saving to file store ", ReportLocation)

									Dim currentFileTime As DateTime = wellevex.ServerTime.Now
									currentFileTime = currentFileTime.AddHours(targetTimeZone.GetUtcOffset(Now).Hours)
									currentFileTime = currentFileTime.AddMinutes(targetTimeZone.GetUtcOffset(Now).Minutes)
									' %TIME% turns date and time separators into underscores; a
									' long time "14:07:09" becomes "14_07_09". Period and render
									' times pass through ToFileNamePart, while the report name is
									' inserted as is, so the result is checked again below.
									targetFileName = targetFileName.Replace("%TIME%", String.Concat(currentFileTime.ToShortDateString.Replace("/", ".").Replace(".", "_"), "_",
													  currentFileTime.ToLongTimeString.Replace(":", "_").Replace(".", "_"))).Replace("%REPORTNAME%",
									Me.Name).Replace("%REPORTID%", Me.ID.ToString).Replace("%REPORTSTARTTIME%", ToFileNamePart(startTime.ToString)).Replace("%REPORTENDTIME%",
									ToFileNamePart(endTime.ToString)).Replace("%REPORTRENDERTIME%", ToFileNamePart(CurrentRenderTime.Elapsed.ToString)).Replace("%SERVERNAME%", Environment.MachineName)

									If Not IsInsideFolder(ServerDataAdminTasks.MCCServerData.ReportLocation, targetFileName) Then
										Throw New InvalidOperationException(String.Concat("Report file is outside of the report folder: ", targetFileName))
									End If

									ReportGeneral.Trace.Info("Render Report ", Me.Name, "(", Me.ID, ") start saving to file ", targetFileName)
									' An existing file is left untouched; the copy is skipped
									' instead of overwriting it.
									If Not My.Computer.FileSystem.FileExists(targetFileName) Then
										' An extension in the file name template counts as
										' the template supplying its own extension.
										' Otherwise the export extension is appended.
										If Path.HasExtension(ServerDataAdminTasks.MCCServerData.ReportFileNameTemplate) Then
											My.Computer.FileSystem.CopyFile(String.Concat(FileName, fileExtency), targetFileName)
										Else
											My.Computer.FileSystem.CopyFile(String.Concat(FileName, fileExtency), String.Concat(targetFileName, fileExtency))
										End If
									End If
								End If
							Catch ex As Exception
								ReportGeneral.Trace.Error(ex)
							End Try

							' Server-wide SMTP settings are combined with the per-render ones.
							' Without server-wide settings, the render's own settings are used
							' alone, and the null-conditional yields Nothing if the e-mail
							' configuration is missing.
							Dim SMTPServerConfiguration As SMTPServerSettings = ServerDataAdminTasks.MCCServerData?.EMailConfiguration?.SMTPServer
							If Not SMTPServerConfiguration Is Nothing Then
								SMTPServerConfiguration = SMTPServerConfiguration.CombineSettings(renderConfig.Render_SMTPServer)
							Else
								SMTPServerConfiguration = renderConfig.Render_SMTPServer
							End If

							If Not SMTPServerConfiguration Is Nothing Then
								' The client is created outside the Try. Once the send task is
								' started, the task owns and disposes it; before that, MailQueued
								' stays False and the Catch disposes it.
								Dim MailClient As MailKit.Net.Smtp.SmtpClient = SMTPServerConfiguration.TryCreateSmtpClient
								Dim MailQueued As Boolean = False
								Try
									ReportGeneral.Trace.Info("Render Report ", Me.Name, "(", Me.ID, ") start sending as email")

									ReportGeneral.Trace.Info("Render Report ", Me.Name, "(", Me.ID, ") SMTP server configuration found")

									' Unlike the file name, the body gets raw ToString values, not
									' file-safe ones.
									Dim body = renderConfig.Body.Replace("%REPORTNAME%", Me.Name).Replace("%REPORTID%", Me.ID.ToString).Replace("%REPORTSTARTTIME%",
									startTime.ToString).Replace("%REPORTENDTIME%", endTime.ToString).Replace("%REPORTRENDERTIME%",
									CurrentRenderTime.Elapsed.ToString).Replace("%SERVERNAME%", Environment.MachineName)

									Dim MimeMessageCreator As MimeMessageCreator
									If Not String.IsNullOrEmpty(ExportFileName) Then
										body &= Environment.NewLine & ExportFileName
										FileName = String.Empty
										MimeMessageCreator = New MimeMessageCreator(body, Nothing)
									Else
										' Attaches the exported file by its base path plus the
										' chosen extension.
										MimeMessageCreator = New MimeMessageCreator(body, {String.Concat(FileName, fileExtency)})
									End If
									Dim MimeMessage As wellevex.Agent.CommentedMimeMessage = MimeMessageCreator.CreateMimeMessage
									' Empty sender settings fall back to a default address, and
									' From is added only when the sender address parses.
									Dim senderEmail As String = If(SMTPServerConfiguration.SenderEmail = String.Empty, "report@sender.example", SMTPServerConfiguration.SenderEmail)
									Dim senderDisplayName As String = If(SMTPServerConfiguration.SenderDisplayName = String.Empty, "report@sender.example", SMTPServerConfiguration.SenderDisplayName)
									Dim senderMail As MimeKit.InternetAddress = Nothing
									If MimeKit.InternetAddress.TryParse(senderEmail, senderMail) Then MimeMessage.From.Add(New MimeKit.MailboxAddress(senderDisplayName, senderEmail))
									' Receivers are comma-separated and trimmed; blank entries are
									' skipped and entries that fail to parse are dropped. For
									' example, "first, , second" yields three pieces, and the
									' blank one is ignored.
									For Each recipient In renderConfig.Render_Receivers.Split(","c)
										recipient = recipient.Trim
										If recipient <> String.Empty Then
											Dim recipientMail As MimeKit.InternetAddress = Nothing
											If MimeKit.InternetAddress.TryParse(recipient, recipientMail) Then MimeMessage.To.Add(recipientMail)
										End If
									Next
									For Each recipient In renderConfig.Render_CC_Receivers.Split(","c)
										recipient = recipient.Trim
										Dim recipientMail As MimeKit.InternetAddress = Nothing
										If MimeKit.InternetAddress.TryParse(recipient, recipientMail) Then MimeMessage.Cc.Add(recipientMail)
									Next
									For Each recipient In renderConfig.Render_BCC_Receivers.Split(","c)
										recipient = recipient.Trim
										Dim recipientMail As MimeKit.InternetAddress = Nothing
										If MimeKit.InternetAddress.TryParse(recipient, recipientMail) Then MimeMessage.Bcc.Add(recipientMail)
									Next
									MimeMessage.Subject = renderConfig.Subject.Replace("%REPORTNAME%", Me.Name).Replace("%REPORTID%", Me.ID.ToString).Replace("%REPORTSTARTTIME%",
									startTime.ToString).Replace("%REPORTENDTIME%", endTime.ToString).Replace("%REPORTRENDERTIME%",
									CurrentRenderTime.Elapsed.ToString).Replace("%SERVERNAME%", Environment.MachineName)

									' Sending runs on a task, so the render lock is released
									' without waiting for SMTP. The 600 * 1000 ms timeout allows
									' ten minutes, and Finally disposes the client on success or
									' failure.
									Task.Factory.StartNew(Sub()
															  Try
																  MailClient.Timeout = 600 * 1000
																  MailClient.Send(MimeMessage)
																  MailClient.Disconnect(True)
															  Catch ex As Exception
																  ReportGeneral.Trace.Error(ex)
															  Finally
																  MailClient.Dispose()
															  End Try
														  End Sub)
									MailQueued = True
									ReportGeneral.Trace.Info("Render Report ", Me.Name, "(", Me.ID, ") send async")
								Catch ex As Exception
									ReportGeneral.Trace.Error(ex)
									If Not MailQueued AndAlso Not MailClient Is Nothing Then MailClient.Dispose()
								End Try
							Else
								ReportGeneral.Trace.Info("Render Report ", Me.Name, "(", Me.ID, ") no SMTP server configuration found, e-mail not sendt")
							End If
							renderConfigDeRef = Nothing
						End Using
					Else
						ReportGeneral.Trace.Info("Render Report ", Me.Name, "(", Me.ID, ") not possible. No license available")
					End If
				End SyncLock
			End If
		Catch ex As Exception
			ReportGeneral.Trace.Error(ex)
		Finally
			' Runs whether the render succeeded, threw or lacked a license, leaving the shared
			' timer at zero.
			SyncLock RenderLock
				If Not CurrentRenderTime Is Nothing Then CurrentRenderTime.Reset()
			End SyncLock
		End Try
	End Sub

	''' <summary>
	''' Splits on every invalid file name character and rejoins with "_", so each such character
	''' becomes an underscore; on Windows, "01:30:00" becomes "01_30_00".
	''' </summary>
	Private Shared Function ToFileNamePart(value As String) As String
		Return String.Join("_", value.Split(Path.GetInvalidFileNameChars()))
	End Function

	''' <summary>
	''' The requester, keyed by the report ID and labelled "Name[ID]", is created before Update
	''' because Update uses it; if construction throws, the error is only logged.
	''' </summary>
	Public Sub New(report As GeneralDefinitions.Struct_Report)
		Try
			FeatureSetRequester = New FeatureSetRequester(UserType.Server, report.ID.ToString, $"{report.Name}[{report.ID}]", MCCLicensingModule.Licensing)
			Update(report)
		Catch ex As Exception
			ReportGeneral.Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Builds "Report_&lt;Name&gt;_&lt;ID&gt;" under an OEM subfolder of the user's documents,
	''' creating the folder if needed, with invalid characters turned into underscores; Name
	''' "Calls/Day" and ID 7 give "Report_Calls_Day_7". Returns an empty string on failure.
	''' </summary>
	Private Function GetFileName() As String
		Dim fileName As String
		Try
			If Not Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath) Then
				Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath)
			End If

			Dim reportFileName As String = String.Join("_", ("Report_" & Me.Name & "_" & Me.ID.ToString).Split(Path.GetInvalidFileNameChars()))
			fileName = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath & "\" & reportFileName
			Return fileName
		Catch ex As Exception
			ReportGeneral.Trace.Error(ex)
		End Try
		fileName = String.Empty
		Return fileName
	End Function

	Private Shared Function IsInsideFolder(baseFolder As String, targetPath As String) As Boolean
		' Trims trailing separators and appends exactly one, so base "C:\Reports" does not match
		' "C:\Reports2\x". GetFullPath resolves "..", so "C:\Reports\..\Other\f" becomes
		' "C:\Other\f" and fails the case-insensitive prefix test.
		Dim basePath As String = Path.GetFullPath(baseFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
		Return Path.GetFullPath(targetPath).StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
	End Function

	''' <summary>
	''' Re-running Update on itself recomputes AutoRunState from the current booked features, so a
	''' grant or revocation by licensing flips Enabled and Disabled and raises the change event.
	''' </summary>
	Private Sub FeatureSetRequester_BookedFeatureSetChanged(sender As Object, e As BookedFeatureSetChangedEventArgs) Handles FeatureSetRequester.BookedFeatureSetChanged
		Update(Me)
	End Sub
End Class
