' Connects the administration snap-in node to a contact-center server and reacts to what that
' server sends. Setting ServerName starts the session: it points the API at the server, records
' the admin version and opens the login window on the snap-in thread. The server's login answer
' reaches RealRegister, which requests follow-up data, closes the splash screen and reports
' refusals. RealRegister also sets the hasLicense and ShowLicensManager flags, and
' CreateActionItems later reads them to fill the actions pane. Agent requests, popups and chat
' messages arrive as API events and are shown on the snap-in thread as message boxes or chat
' windows. Shutdown closes the chats, unregisters and stops the API.
Imports DevExpress.XtraEditors
Imports System.Timers
Imports DevExpress.Utils
Imports System.Net.Mail
Imports System.Xml.Serialization
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports DevExpress.XtraCharts.Wizard
Imports DevExpress.XtraCharts
Imports DevExpress.Utils.Win
Imports System.Threading.Timer
Imports MimeKit
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid
Imports MsgBox = DevExpress.XtraEditors.XtraMessageBox
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports wellevex.Localization
Imports CCAdministrationShared.SharedFunctions

Partial Public Class AdministrationSnapin
    Inherits Microsoft.ManagementConsole.ScopeNode
    ''' <summary>
    ''' Created anew each time ServerName is set. It is declared WithEvents so that Handles clauses
    ''' in the class can bind to its events.
    ''' </summary>
    Private WithEvents LoginWindow As Login 'Fenstervariablen Login etc..

#Region "SnapIn"

    ''' <summary>
    ''' Reading returns the API's own server name, so the node and the API cannot disagree. Writing
    ''' starts a connection rather than only storing the value.
    ''' </summary>
    Public Property [ServerName] As String
        Get
            Return API.ServerName
        End Get
        Set
            Try
                ' Disconnect is offered at once, before any login. CreateActionItems later clears
                ' the pane and rebuilds it from the login result.
                Me.ActionsPaneItems.Add(CreateAction("Disconnect"))
                ' After the machine clock changes, TimeChanged asks the server for its time again.
                AddHandler Microsoft.Win32.SystemEvents.TimeChanged, AddressOf TimeChanged
                Me.API.ServerName = value
                ' The node caption and Tag are set after the API, so they show the name the API
                ' actually holds.
                Me.DisplayName = API.ServerName
                Me.Tag = API.ServerName
                Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
                Dim name As System.Reflection.AssemblyName = asm.GetName
                ' The admin version is read from the executing assembly and stored in a shared
                ' AdminAPI field, then written to the trace.
                wellevex.AdminAPI.ADMINVERSION = New wellevex.Versioning.VersionNumber(asm)

                AdminTrace.Verbose("Starting ", name.FullName, ": ", wellevex.AdminAPI.ADMINVERSION)

                ' The login window must be created on the snap-in's UI thread. The lambda may run
                ' after the setter has returned, so the outer Try cannot catch its failures, and
                ' the lambda handles them itself.
                SnapInExtensions.BeginInvokeIfRequired(Me.SnapIn, Sub()
                                                                      Try
                                                                          LoginWindow = New Login(API)
                                                                          With LoginWindow
                                                                              .ServerName = $"myContactCenter {Localizer.Localize("Server")}: {API.ServerName}"
                                                                          End With
                                                                          ShowTopMostForm(LoginWindow)
                                                                      Catch ex As Exception
                                                                          Try
                                                                              ' If the login window cannot be created or shown,
                                                                              ' the splash screen becomes resizable and its title
                                                                              ' names the server as not found. It is shown only if
                                                                              ' it is not visible already.
                                                                              Me.SplashScreen.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
                                                                              Me.SplashScreen.ApplicationTitle.Text = $"{Me.API.ServerName} {Localizer.Localize("NotFound")}"
                                                                              If Not Me.SplashScreen.Visible Then ShowTopMostForm(Me.SplashScreen)
                                                                              AdminTrace.Error(ex)
                                                                          Catch ex2 As Exception
                                                                              AdminTrace.Error(ex2)
                                                                          End Try
                                                                      End Try

                                                                  End Sub)

            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Handler for SystemEvents.TimeChanged, added in the ServerName setter. It sends a server time
    ''' request, and a failed send is only traced.
    ''' </summary>
    Private Sub TimeChanged(sender As Object, e As EventArgs)
        Try
            API.SendMessage(New VellaTo.GeneralMessaging.MSG_Request_Server_Time)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Ends the session by closing every open chat window and unregistering the administrator. Stop
    ''' runs in Finally, so the API is stopped even when closing a chat or unregistering throws.
    ''' </summary>
    Public Sub Shutdown()
        Try
            AdminTrace.Info("Shutdown for ", API.ServerName)

            For Each Wnd As ChatForm In Chat.ChatWindows.Values
                Wnd.Close()
            Next
            API.Request_Admin_Unregister()
        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            If API IsNot Nothing Then
                API.Stop()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Builds the node tree on the snap-in thread, first offering the new-version notice and then
    ''' calling _CreateNodes. Errors inside the callback go to the general trace, and errors from
    ''' scheduling it go to AdminTrace.
    ''' </summary>
    Private Sub CreateNodes()
        Try
            SnapInExtensions.BeginInvokeIfRequired(Me.SnapIn, Sub()
                                                                  Try
                                                                      Show_NewVersionAvailable()
                                                                      _CreateNodes()
                                                                  Catch ex As Exception
                                                                      VellaTo.GeneralTrace.Trace.Error(ex)
                                                                  End Try
                                                              End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

#End Region

#Region "API Server"

    ''' <summary>
    ''' Shows an error the server reports for an agent. The localized activity type is the text and
    ''' its localized error type is the caption.
    ''' </summary>
    Private Sub Server_OnAgentError(sender As Object, e As wellevex.AgentErrorEventArgs) Handles API.AgentErrorReceived
        Try
            SnapInExtensions.BeginInvokeIfRequired(Me.SnapIn, Sub()
                                                                  MsgBox.Show(Localizer.Localize(e.ActivityType), Localizer.Localize(e.ActivityType.ErrorType), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                              End Sub)

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The popup body becomes the message text. The caption is a localized prefix followed by the
    ''' popup head.
    ''' </summary>
    Private Sub Server_PopupMessageReceived(sender As Object, e As wellevex.Client.PopupMessageEventArgs) Handles API.PopupMessageReceived
        Try
            SnapInExtensions.BeginInvokeIfRequired(Me.SnapIn, Sub()
                                                                  MsgBox.Show(e.PopupBody, Localizer.Localize(401) & ": " & e.PopupHead, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                              End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The request is only displayed here; this handler sends nothing back to the server.
    ''' </summary>
    Private Sub Server_OnAgentRequestActivity(sender As Object, e As wellevex.AgentActivityRequestEventArgs) Handles API.AgentActivityRequestReceived
        Try
            SnapInExtensions.BeginInvokeIfRequired(Me.SnapIn, Sub()
                                                                  ' The message names the requested activity; the caption
                                                                  ' is its description.
                                                                  MsgBox.Show(e.Agent.Name & Localizer.Localize("Requests ActivityChange from") &
                                                                         " " & Localizer.Localize("to") & " " & e.Activity.Description, e.Activity.Description, vbOKOnly)

                                                              End Sub)


        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shown with an empty caption; nothing is sent back to the server.
    ''' </summary>
    Private Sub Server_OnAgentRequestWrapup(sender As Object, e As wellevex.Client.AgentEventArgs) Handles API.AgentWrapupRequestReceived
        Try
            SnapInExtensions.BeginInvokeIfRequired(Me.SnapIn, Sub()
                                                                  MsgBox.Show(e.Agent.Name & Localizer.Localize("Requests End of PostHandling"), "")
                                                              End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the wrapup request: the agent name and a localized text, with an empty
    ''' caption.
    ''' </summary>
    Private Sub Server_OnAgentRequestLogoff(sender As Object, e As wellevex.Client.AgentEventArgs) Handles API.AgentLogoffRequestReceived
        Try
            SnapInExtensions.BeginInvokeIfRequired(Me.SnapIn, Sub()
                                                                  MsgBox.Show(e.Agent.Name & " " & Localizer.Localize("Requests Logoff"), "")
                                                              End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raised on InternalChatClosed, it shows the agent name with the same Requests Logoff text as
    ''' the logoff handler. It does not close a chat window; OnChatClosed does that by agent ID.
    ''' </summary>
    Private Sub Server_OnChatClosed(sender As Object, e As wellevex.Client.AgentEventArgs) Handles API.InternalChatClosed
        Try
            SnapInExtensions.BeginInvokeIfRequired(Me.SnapIn, Sub()
                                                                  MsgBox.Show(e.Agent.Name & " " & Localizer.Localize("Requests Logoff"), "")
                                                              End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#Region "Chat - Network"
    ''' <summary>
    ''' A message for an agent whose chat window is open is added to that window. Otherwise, if the
    ''' API knows the agent, a chat invite is opened, and the message itself is not passed on in
    ''' that branch; messages from unknown agents are dropped. ChatWindows is keyed by the ID and
    ''' API.Agents by its string form, so agent 42 is found as ChatWindows(42) but as Agents("42").
    ''' </summary>
    Private Sub Server_OnChatMessageReceived(sender As Object, e As wellevex.InternalChatMessageEventArgs) Handles API.InternalChatMessageReceived
        Try
            ' The lookup runs on the event's thread, and only the UI work is marshalled.
            If Chat.ChatWindows.ContainsKey(e.Agent.ID) Then
                SnapInExtensions.BeginInvokeIfRequired(Me.SnapIn, Sub()
                                                                      Chat.ChatWindows(e.Agent.ID).AddMessage(e.Message)
                                                                  End Sub)


            Else
                If API.Agents.ContainsKey(e.Agent.ID.ToString) Then
                    SnapInExtensions.BeginInvokeIfRequired(Me.SnapIn, Sub()
                                                                          Chat.InternalChatInvite(Me.SnapIn, API.Agents(e.Agent.ID.ToString))
                                                                      End Sub)


                End If
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Closes the chat window held for the given agent ID on the snap-in thread. An entry that is
    ''' Nothing is skipped.
    ''' </summary>
    Private Sub OnChatClosed(ByVal Sender As Object, ByVal AgentID As Long)
        Try
            SnapInExtensions.BeginInvokeIfRequired(Me.SnapIn, Sub()
                                                                  Dim Wnd As ChatForm = Chat.ChatWindows(AgentID)
                                                                  If Wnd IsNot Nothing Then
                                                                      Wnd.Close()
                                                                  End If
                                                              End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Registration runs in AdminEvents's Register case: RealRegister (which takes its form and splash
    ''' screen work to the snap-in thread), then the culture, the help callback, the server time and
    ''' the trace heads.
    ''' </summary>
    Private Sub Server_OnRegister(sender As Object, e As wellevex.RegisterEventArgs) Handles API.Registered
        ClsAdmin_AdminEvent(sender, e)
    End Sub

    ''' <summary>
    ''' Applies the server's answer to a login. ManagerData identifies the administrator and State
    ''' selects the outcome. LoginReason and LoggedinHost explain a refusal, and LicensingOK decides
    ''' whether the license warning appears.
    ''' </summary>
    Private Sub RealRegister(ManagerData As VellaTo.GeneralDefinitions.Struct_Administrator, State As TriState, LoginReason As VellaTo.GeneralEnums.LoginResult, LicensingOK As Boolean, LoggedinHost As String)
        Try
            ' A registration for a different administrator ID changes no flags and closes no
            ' forms.
            If API.LoggedinAdministrator Is Nothing OrElse API.LoggedinAdministrator.ID = ManagerData.ID Then ' Only refresh if new is the actualy logged in admin (or if no old admin is there)
                Select Case State 'Ob Login richtig ist
                    ' False is the refused login. Server data and licensing are still requested,
                    ' the splash screen is closed, and the reason is shown.
                    Case TriState.False

                        Try
                            API.Request_Admin_Get_ServerData()
                            API.Request_Licensing()
                            ' Visible is read on the calling thread, and only the Close is
                            ' marshalled. The other two cases use the same pattern.
                            If Me.SplashScreen.Visible Then
                                SnapInExtensions.BeginInvokeIfRequired(Me.SnapIn, Sub()
                                                                                      Try
                                                                                          Me.SplashScreen.Close()
                                                                                      Catch ex As Exception
                                                                                          VellaTo.GeneralTrace.Trace.Error(ex)
                                                                                      End Try
                                                                                  End Sub)
                            End If
                        Catch ex As Exception
                            AdminTrace.Error(ex)
                        End Try
                        ' Only NoLicense clears hasLicense and enables the license manager
                        ' action. Other refusal reasons leave both flags as they were.
                        If LoginReason = VellaTo.GeneralEnums.LoginResult.NoLicense Then
                            ShowLicensManager = True
                            Me.hasLicense = False
                        End If
                        ' Runs even if the requests above failed, since their Try catches
                        ' everything.
                        DisplayNoLogin(LoginReason, LoggedinHost)

                    ' True is an accepted login. hasLicense is set first, so a failing request
                    ' cannot leave it unset; such a failure skips the remaining requests in this
                    ' block but not the steps after it.
                    Case TriState.True
                        Try
                            Me.hasLicense = True
                            API.Request_Licensing()
                            API.Request_PerformanceIndicators()
                            API.Request_SeverityMappings()
                            API.Request_All_Severities()
                            API.Request_Admin_Get_All_ACDs()
                        Catch ex As Exception
                            AdminTrace.Error(ex)
                        End Try
                        ' Every accepted login enables the license manager action. ServerAsk
                        ' records the current server time.
                        ShowLicensManager = True
                        ServerAsk = wellevex.ServerTime.Now

                        Try
                            If Me.SplashScreen.Visible Then
                                SnapInExtensions.BeginInvokeIfRequired(Me.SnapIn, Sub()
                                                                                      Try
                                                                                          Me.SplashScreen.Close()
                                                                                      Catch ex As Exception
                                                                                          VellaTo.GeneralTrace.Trace.Error(ex)
                                                                                      End Try
                                                                                  End Sub)
                            End If
                        Catch ex As Exception
                            AdminTrace.Error(ex)
                        End Try

                        ' Even when the login is accepted, a LicensingOK of False opens an info
                        ' form asking the administrator to check the licenses.
                        If Not LicensingOK Then
                            SnapInExtensions.BeginInvokeIfRequired(Me.SnapIn, Sub()
                                                                                  Try
                                                                                      Dim Info As New InfoForm(API, 300)
                                                                                      Info.Text = Localizer.Localize("Licenses")
                                                                                      Info.InfoText.Text = Localizer.Localize("CheckLicenses")
                                                                                      ShowTopMostForm(Info)
                                                                                  Catch ex As Exception
                                                                                      AdminTrace.Error(ex)
                                                                                  End Try
                                                                              End Sub)
                        End If

                    ' UseDefault only closes the splash screen. It requests no data and changes no
                    ' flags.
                    Case TriState.UseDefault
                        Try
                            If Me.SplashScreen.Visible Then
                                SnapInExtensions.BeginInvokeIfRequired(Me.SnapIn, Sub()
                                                                                      Try
                                                                                          Me.SplashScreen.Close()
                                                                                      Catch ex As Exception
                                                                                          VellaTo.GeneralTrace.Trace.Error(ex)
                                                                                      End Try
                                                                                  End Sub)
                            End If
                        Catch ex As Exception
                            AdminTrace.Error(ex)
                        End Try

                End Select
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tells the administrator why the server refused the login: the localized reason, with the
    ''' host that holds the session for a second login.
    ''' </summary>
    Private Sub DisplayNoLogin(LoginReason As VellaTo.GeneralEnums.LoginResult, LoggedinHost As String)
        SnapInExtensions.BeginInvokeIfRequired(Me.SnapIn, Sub()
                                                              Try
                                                                  Dim Form As New InfoForm(API, 300)
                                                                  ' Two reasons get their own text, and SecondaryLogin
                                                                  ' adds the host that holds the session. Any other
                                                                  ' reason is localized by its enum name, so NoLicense
                                                                  ' looks up the key "NoLicense".
                                                                  Select Case LoginReason
                                                                      Case VellaTo.GeneralEnums.LoginResult.NotAllowed
                                                                          Form.Text = Localizer.Localize("LoginImpossible")
                                                                      Case VellaTo.GeneralEnums.LoginResult.SecondaryLogin
                                                                          Form.Text = String.Format("{0} ({1})", Localizer.Localize("SecondLogin"), LoggedinHost)
                                                                      Case Else
                                                                          Form.Text = Localizer.Localize(LoginReason.ToString)
                                                                  End Select
                                                                  ' The caption and the body show the same text.
                                                                  Form.InfoText.Text = Form.Text
                                                                  ShowForm(Form)
                                                              Catch ex As Exception
                                                                  AdminTrace.Error(ex)
                                                              End Try
                                                          End Sub)
    End Sub

    ''' <summary>
    ''' The parameter is unused. The help location from the API is passed to Process.Start, which
    ''' opens it through the shell, and failures are only traced.
    ''' </summary>
    Private Sub DisplayHelp(obj As Object)
        Try
            Dim cmd As String = API.GetHelpLocation()
            System.Diagnostics.Process.Start(cmd)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the actions pane from scratch. Example: a master in state Active, with Full server
    ''' permission and Full ServerConfiguration permission, whose administrator does not handle
    ''' activity requests, gets Disconnect, Config, the Database group, Passive,
    ''' ActivityAnswereState and, if ShowLicensManager is set, LicManager.
    ''' </summary>
    Private Sub CreateActionItems()
        Try
            Me.ActionsPaneItems.Clear()
            ' A ServerType of 0 or a hasLicense of False skips every action below, leaving only
            ' what Finally adds.
            If Not API.ServerConfiguration.ServerType = 0 AndAlso hasLicense Then

                Me.ActionsPaneItems.Add(CreateAction("Disconnect"))

                ' ServerPermission chooses between the configuration set and the read-only Show
                ' action. Any other permission value adds neither.
                If Me.ServerPermission = VellaTo.Permissions.Base.Permission.Full Then
                    Me.ActionsPaneItems.Add(CreateAction("Config"))

                    ' The database and state actions also need Full on the ServerConfiguration
                    ' element of the logged-in administrator's own permission profile.
                    If API.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.ServerConfiguration) = VellaTo.Permissions.Base.Permission.Full Then
                        ' A master gets the Database group plus the state switch. A standby gets
                        ' only the switch.
                        If API.ServerConfiguration.ServerType = wellevex.ServerType.Master Then
                            Dim Database As New Microsoft.ManagementConsole.ActionGroup(Localizer.Localize("Database"), Localizer.Localize("Database"))
                            Me.ActionsPaneItems.Add(Database)
                            ' The four database actions are nested under one group rather than
                            ' added to the pane directly.
                            Database.Items.Add(CreateAction("MAINTENANCE"))
                            Database.Items.Add(CreateAction("Backup"))
                            Database.Items.Add(CreateAction("CreateBackup"))
                            Database.Items.Add(CreateAction("CleanBackup"))

                            If API.ServerConfiguration.ServerType = wellevex.ServerType.Master Then
                                ' Active offers Passive and Passive offers Active. Any other
                                ' state offers neither.
                                If API.ServerConfiguration.State = VellaTo.GeneralEnums.ServerState.Active Then
                                    Me.ActionsPaneItems.Add(CreateAction("Passive"))
                                End If
                                If API.ServerConfiguration.State = VellaTo.GeneralEnums.ServerState.Passive Then
                                    Me.ActionsPaneItems.Add(CreateAction("Active"))
                                End If

                            End If
                        End If
                        If API.ServerConfiguration.ServerType = wellevex.ServerType.Standby Then
                            If API.ServerConfiguration.State = VellaTo.GeneralEnums.ServerState.Active Then
                                Me.ActionsPaneItems.Add(CreateAction("Passive"))
                            End If
                            If API.ServerConfiguration.State = VellaTo.GeneralEnums.ServerState.Passive Then
                                Me.ActionsPaneItems.Add(CreateAction("Active"))
                            End If

                        End If
                    End If
                ElseIf Me.ServerPermission = VellaTo.Permissions.Base.Permission.Read Then
                    Me.ActionsPaneItems.Add(CreateAction("Show"))
                End If
                ' Exactly one of the two activity-answer actions is added, chosen by the
                ' administrator's HandleActivityRequests setting.
                If Not API.LoggedinAdministrator.HandleActivityRequests Then
                    Me.ActionsPaneItems.Add(CreateAction("ActivityAnswereState"))
                Else
                    Me.ActionsPaneItems.Add(CreateAction("ActivityAnswereStateOff"))
                End If
            End If
        Catch
        Finally

            ' Exceptions above are swallowed without tracing, but this step still runs. After a
            ' NoLicense refusal, ShowLicensManager is True and hasLicense is False, so the pane
            ' holds only LicManager.
            If ShowLicensManager Then
                Me.ActionsPaneItems.Add(CreateAction("LicManager"))
            End If
        End Try
    End Sub

End Class
