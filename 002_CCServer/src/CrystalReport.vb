' Renders a stored report and mails the result whenever its render calendar reports an active
' appointment. Update copies a definition into the instance, and the constructor goes through it.
' The calendar's data-changed event starts a low-priority thread that calls RenderReport.
' RenderReport works under a lock shared by all instances: it derives the report time window,
' builds the export on the hidden form's thread in the report's culture, then connects over SMTP,
' fills the body and subject placeholders, and hands the send to a separate task. Only one report
' renders at a time in the process, and the shared stopwatch times whichever one is rendering.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading
Imports CrystalDecisions.Shared
Imports wellevex
Imports wellevex.Agent
Imports MailKit
Imports MailKit.Net.Smtp
Imports MailKit.Security
Imports RentaRen
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports MimeKit

Public Class CrystalReport
    Inherits Struct_CrystalReport
    ''' <summary>
    ''' Trace prefix, rebuilt from Name on each Update.
    ''' </summary>
    Private TraceHead As String = String.Empty


    ''' <summary>
    ''' Copies every definition field from Data into this instance. The admin module also calls this
    ''' on a reload or save, so a live instance picks up edits without being replaced. Assigning
    ''' RenderCalendar also moves the Handles subscription of OnRenderCalendar_Changed to the newly
    ''' assigned calendar object.
    ''' </summary>
    Public Sub Update(Data As Struct_CrystalReport)
        Try
            With Data
                Culture = .Culture
                DateParameters = .DateParameters
                Description = .Description
                SerializedReportFile = .SerializedReportFile
                ID = .ID
                Name = .Name
                Parameters = .Parameters
                RenderCalendar = .RenderCalendar
                Theme = .Theme
            End With
            ' Built only after Name has been copied, so it reflects the new name.
            TraceHead = "Report " & Name & ": "
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rendering starts only when the calendar has an active appointment with data and the server
    ''' is Active. In the Passive, backlog and synchronisation states the change is ignored.
    ''' </summary>
    Private Sub OnRenderCalendar_Changed() Handles RenderCalendar.OnAppointmentDataChanged
        Try
            If RenderCalendar.HasActiveAppointment AndAlso RenderCalendar.CurrentAppointmentData IsNot Nothing Then
                Select Case MCCServerData.State
                    Case ServerState.Active
                        ' A dedicated thread keeps the event raiser from waiting on the render and
                        ' mail. Its own catch logs errors, because an unhandled exception on a
                        ' plain thread ends the process.
                        Dim t = New Thread(Sub()
                                Try
                                    RenderReport()
                                Catch ex As Exception
                                    ServerTrace.[Error](ex)
                                End Try
                            End Sub)
                        t.Priority = ThreadPriority.Lowest
                        t.Start()

                    Case ServerState.Passive
                    Case ServerState.Rendering_Node_Backlog
                    Case ServerState.Synchronisation
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shared by all reports. It is reset and started at the beginning of each render under
    ''' RenderLock, and its running Elapsed value fills %REPORTRENDERTIME%.
    ''' </summary>
    Public Shared CurrentRenderTime As Stopwatch = New Stopwatch

    ''' <summary>
    ''' Shared across instances, so overlapping triggers queue here and renders run one after
    ''' another.
    ''' </summary>
    Private Shared RenderLock As New Object

    Private Sub RenderReport()
        Try
            SyncLock RenderLock
                ServerTrace.Info("Render Report ", Name, "(", ID, ")")
                CurrentRenderTime.Reset()
                CurrentRenderTime.Start()
                Dim dest_file As String
                ' The start is derived from the current server time and the appointment's group
                ' time type and count. The end is then derived from that start with the same pair,
                ' so both ends of the window come from one configuration.
                Dim ReportStartTime = myccReport.StartTimeElement(ServerTime.Now, RenderCalendar.CurrentAppointmentData.CrystalReport_Group_Time_Type, RenderCalendar.CurrentAppointmentData.CrystalReport_Group_Time_Count)
                Dim ReportEndTime = myccReport.EndTimeElement(ReportStartTime, RenderCalendar.CurrentAppointmentData.CrystalReport_Group_Time_Type, RenderCalendar.CurrentAppointmentData.CrystalReport_Group_Time_Count)
                ServerTrace.Info("Render Report ", Name, "(", ID, ") StartTime = ", ReportStartTime, ", EndTime = ", ReportEndTime)
                ServerTrace.Info("Render Report ", Name, "(", ID, ") start sending as email")
                Dim report_err As String = String.Empty
                dest_file = Nothing
                Dim Settings = RenderCalendar.CurrentAppointmentData
                ' Invoke blocks until report creation has finished on the hidden form's thread.
                ' The culture is set on that thread so the report formats dates and numbers in the
                ' report's Culture. Creation errors are caught into report_err instead of being
                ' thrown, so a mail is still sent and carries the error text.
                GlobalElements.HiddenForm.Invoke(Sub()
                                                     Try
                                                         Thread.CurrentThread.CurrentUICulture = New CultureInfo(Culture)
                                                         Thread.CurrentThread.CurrentCulture = New CultureInfo(Culture)
                                                         Try
                                                             Using rep = New wellevex.Reporting.Reporting
                                                                 Dim cultureStr = Culture
                                                                 rep.Report = Me
                                                                 rep.ReportCulture = New CultureInfo(cultureStr)
                                                                 rep.Report.Culture = cultureStr
                                                                 rep.SkinSearchPath = AppDomain.CurrentDomain.BaseDirectory
                                                                 rep.DatabaseServer = MCCServerData.DatabaseServer
                                                                 rep.DatabaseName = MCCServerData.DatabaseName
                                                                 ' The configured export format is stored as a number
                                                                 ' and cast to ExportFormatType. dest_file receives
                                                                 ' the path of the created file.
                                                                 dest_file = rep.CreateReport(ReportStartTime, ReportEndTime, CType(RenderCalendar.CurrentAppointmentData.Render_Receivers_SMTPServer_ExportFormat, ExportFormatType))
                                                             End Using
                                                         Catch ex As Exception
                                                             report_err = ex.ToString
                                                         End Try
                                                     Catch ex As Exception
                                                         ServerTrace.[Error](ex)
                                                     End Try
                                                 End Sub)
                ' Ownership of the client passes to the send task, which disposes it in its
                ' Finally. If anything fails before the task starts, the outer catch disposes it
                ' instead.
                Dim smtpClient As SmtpClient = New SmtpClient
                Try
                    Dim mailMessage As CommentedMimeMessage
                    ' With EnableSSL set, the connection is upgraded with STARTTLS. Otherwise the
                    ' Boolean overload with False connects without SSL.
                    If RenderCalendar.CurrentAppointmentData.Render_Receivers_SMTPServer_EneableSSL Then
                        smtpClient.Connect(RenderCalendar.CurrentAppointmentData.Render_Receivers_SMTPServer, RenderCalendar.CurrentAppointmentData.Render_Receivers_SMTPServer_Port, SecureSocketOptions.StartTls)
                    Else
                        smtpClient.Connect(RenderCalendar.CurrentAppointmentData.Render_Receivers_SMTPServer, RenderCalendar.CurrentAppointmentData.Render_Receivers_SMTPServer_Port, False)
                    End If
                    ' Dropping XOAUTH2 makes Authenticate pick a password-based mechanism.
                    smtpClient.AuthenticationMechanisms.Remove("XOAUTH2")
                    ' Credentials are used only when both the username and the password are
                    ' non-empty. Otherwise the mail goes out unauthenticated.
                    If Not String.IsNullOrEmpty(RenderCalendar.CurrentAppointmentData.Render_Receivers_SMTPServer_Username) AndAlso Not String.IsNullOrEmpty(RenderCalendar.CurrentAppointmentData.Render_Receivers_SMTPServer_Password) Then smtpClient.Authenticate(RenderCalendar.CurrentAppointmentData.Render_Receivers_SMTPServer_Username, RenderCalendar.CurrentAppointmentData.Render_Receivers_SMTPServer_Password)
                    ' Example: the body "Report %REPORTNAME% took %REPORTRENDERTIME%" with Name
                    ' "Sales" becomes something like "Report Sales took 00:00:12.3456789". The
                    ' stopwatch is still running here, so the time covers rendering plus
                    ' connecting.
                    Dim Body As String = RenderCalendar.CurrentAppointmentData.Body _
                            .Replace("%REPORTNAME%", Name) _
                            .Replace("%REPORTID%", ID.ToString) _
                            .Replace("%REPORTSTARTTIME%", ReportStartTime.ToString) _
                            .Replace("%REPORTENDTIME%", ReportEndTime.ToString) _
                            .Replace("%REPORTRENDERTIME%", CurrentRenderTime.Elapsed.ToString) _
                            .Replace("%SERVERNAME%", Environment.MachineName)
                    ' On a render error the exception text is appended to the body, and dest_file
                    ' is set to an empty string in place of the export's path.
                    If Not String.IsNullOrEmpty(report_err) Then
                        Body &= Environment.NewLine & report_err
                        dest_file = String.Empty
                    End If
                    Dim mimeMessageCreator As New MimeMessageCreator(Body, {dest_file})
                    mailMessage = mimeMessageCreator.CreateMimeMessage()
                    ' An empty SendFrom falls back to a fixed sender. The same string serves as
                    ' both display name and address.
                    Dim adr = If(RenderCalendar.CurrentAppointmentData.Render_Receivers_SMTPServer_SendFrom = String.Empty, "report@reports.example", RenderCalendar.CurrentAppointmentData.Render_Receivers_SMTPServer_SendFrom)
                    mailMessage.From.Add(New MailboxAddress(adr, adr))

                    ' Receivers are comma-separated. Empty entries, as from "a@x,,b@x" or a
                    ' trailing comma, are skipped. Entries are not trimmed, so a space after a
                    ' comma stays part of the address.
                    For Each rec In RenderCalendar.CurrentAppointmentData.Render_Receivers.Split(","c)
                        If rec = String.Empty Then
                        Else
                            mailMessage.To.Add(New MailboxAddress(rec, rec))
                        End If
                    Next

                    For Each rec In RenderCalendar.CurrentAppointmentData.Render_CC_Receivers.Split(","c)
                        If rec = String.Empty Then
                        Else
                            mailMessage.Cc.Add(New MailboxAddress(rec, rec))
                        End If
                    Next

                    For Each rec In RenderCalendar.CurrentAppointmentData.Render_BCC_Receivers.Split(","c)
                        If rec = String.Empty Then
                        Else
                            mailMessage.Bcc.Add(New MailboxAddress(rec, rec))
                        End If
                    Next
                    mailMessage.Subject = RenderCalendar.CurrentAppointmentData.Subject.Replace("%REPORTNAME%", Name).Replace("%REPORTID%", ID.ToString).Replace("%REPORTSTARTTIME%", ReportStartTime.ToString).Replace("%REPORTENDTIME%", ReportEndTime.ToString) _
                            .Replace("%REPORTRENDERTIME%", CurrentRenderTime.Elapsed.ToString) _
                            .Replace("%SERVERNAME%", Environment.MachineName)
                    ' Sending runs on a task with a 600000 ms (ten-minute) timeout, so the lock is
                    ' released once the send is queued. The "send async" trace therefore means
                    ' queued, not delivered.
                    Task.Factory.StartNew(Sub()
                                              Try
                                                  smtpClient.Timeout = 10 * 60 * 1000
                                                  smtpClient.Send(mailMessage)
                                                  smtpClient.Disconnect(True)

                                              Catch ex As Exception
                                                  ServerTrace.[Error](ex)
                                              Finally
                                                  smtpClient.Dispose()
                                              End Try
                                          End Sub
)
                    ServerTrace.Info("Render Report ", Name, "(", ID, ") send async")
                Catch ex As Exception
                    smtpClient.Dispose()
                    wellevex.Reporting.ReportGeneral.Trace.[Error](ex)
                End Try
            End SyncLock
        Catch ex As Exception
            ServerTrace.[Error](ex)
        Finally
            ' Takes the lock again so the stopwatch is reset even when rendering failed, without
            ' disturbing another render's timing.
            SyncLock RenderLock
                If CurrentRenderTime IsNot Nothing Then CurrentRenderTime.Reset()
            End SyncLock
        End Try
    End Sub

    Public Sub New(data As Struct_CrystalReport)
        Try
            Update(data)
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub
End Class
