' Runs a page-by-page setup wizard that installs or updates the server's SQL Server database, its
' monitoring database and the Windows service configuration. NextButton_Click and BackButton_Click
' move between pages by checking which page control HostPanel holds and swapping it, in the order
' greeting, main SQL Server page, monitoring database page, service user page and finish page.
' Pressing Next on the finish page starts Finish on a worker task. Finish stops the services and
' then runs ExecuteSql, the monitoring setup, the e-mail transfer and UpdateLicensingData on a
' second task, waiting on waitForSQLUpdates until that task is done. It then grants service
' rights, file, registry and URL permissions, writes the version and registry options, restarts
' the services and ends the process. Progress text goes to the finish page through WriteToState,
' while showSQLRuntime polls StatementNumber until SQLRuntimStop is set.
Imports System.Data.SqlClient
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports System.IO
Imports System.Security.AccessControl
Imports Microsoft.Win32
Imports System.Threading
Imports ADInformation
Imports VellaTo.GeneralDefinitions
Imports System.Text.RegularExpressions
Imports System.Reflection
Imports System.DirectoryServices.AccountManagement
Imports wellevex.Tickets
Imports wellevex.Localization
Imports VellaTo.GeneralFunctions
Imports OEMSettings.ProjectSpecifics
Imports wellevex.Versioning
Imports Microsoft.Extensions.DependencyInjection
Imports Microsoft.EntityFrameworkCore
Imports wellevex.Tracing
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports VellaTo.ControlExtensions
Imports myCCControls.FormHelper
''' <summary>
''' The page control in HostPanel is the wizard's only navigation state. The fields below are shared
''' between the UI thread and the tasks started from Finish, and those tasks reach the UI only
''' through InvokeIfRequired.
''' </summary>
Public Class ServerWizardForm

    '----------------------------------------------------------------------------------
    ' Form Handling
    '----------------------------------------------------------------------------------
    Private MyGreeting As New Welcome
    ''' <summary>
    ''' Service user page; its SelectedDomain, SelectedUser and SelectedPassword feed the service
    ''' account, login creation and permission steps in Finish, ExecuteSql and
    ''' ExecuteMonitoringMsSql.
    ''' </summary>
    Private MyUsers As New UserDataControl
    ''' <summary>
    ''' Finish page; its StateLBL is the progress display written by WriteToState and
    ''' WriteToStateWithClear.
    ''' </summary>
    Private MyFinish As New Finish
    ''' <summary>
    ''' Monitoring database page; its DatabaseType chooses between the SQL Server and PostgreSQL
    ''' paths for both page validation and the setup step in Finish.
    ''' </summary>
    Private MonitoringDataBaseConfigurator As New MonitoringDataBaseConfigurator

    ''' <summary>
    ''' Wraps the Windows service for the named executable. Finish stops and uninstalls it before
    ''' any database work, then installs it again under the chosen account and starts it at the end.
    ''' </summary>
    Private serverManager As New Wizard.Helper.ServiceManager("wellevex.Tickets.Service.exe")
    ''' <summary>
    ''' Set only in the Finally of the database task in Finish, so the WaitOne in Finish also
    ''' returns when that task throws.
    ''' </summary>
    Private waitForSQLUpdates As New AutoResetEvent(False)
    ''' <summary>
    ''' Becomes True only when CREATE DATABASE succeeds in ExecuteSql. False selects the update path
    ''' (update hint, optional backup, GUID correction, PBX member), and the monitoring backup check
    ''' also reads it.
    ''' </summary>
    Private _isNewInstall As Boolean = False
    ''' <summary>
    ''' Guards the finish page so a second Next click cannot start Finish again while the first run
    ''' is under way.
    ''' </summary>
    Private _finishStarted As Boolean = False

    ''' <summary>
    ''' Auto-reset event that showSQLRuntime waits on for at most one second. It is signalled before
    ''' each SQL batch and once after the last, so the display refreshes early.
    ''' </summary>
    Private waitTime As New AutoResetEvent(False)
    ''' <summary>
    ''' Loop-exit flag for showSQLRuntime, set by ExecuteSql once all script batches have been
    ''' attempted.
    ''' </summary>
    Private SQLRuntimStop As Boolean = False
    ''' <summary>
    ''' Running count of split script batches, empty ones included, so it advances in step with the
    ''' Count used as the progress bar maximum.
    ''' </summary>
    Private StatementNumber As Integer = 0

    ''' <summary>
    ''' Cache for ServerPath; an empty value means the registry has not been read yet.
    ''' </summary>
    Private _Path As String = String.Empty

    Public Sub New()
        ' All setup errors are logged only, so a failure part-way through leaves a partly
        ' initialised form that is still shown.
        Try
            Call SetFontFamily()

            Call VellaTo.LookAndFeel.InitLookAndFeel(Windows.Forms.Application.StartupPath)
            Call LookAndFeel.SetSkinStyle("Whiteprint")


            ' Argument parsing has its own Try so a bad argument cannot stop the wizard from
            ' starting; errors here are dropped without logging.
            Try
                ' Every argument overwrites CurrentCulture, so the last one wins. Any argument
                ' other than the three culture names resets it to the thread's UI culture; for
                ' example "de-DE" followed by "/x" ends in the UI culture rather than German.
                If My.Application.CommandLineArgs IsNot Nothing AndAlso My.Application.CommandLineArgs.Count > 0 Then
                    For Each arg As String In My.Application.CommandLineArgs
                        Select Case arg
                            Case "en-US"
                                CurrentCulture = New Globalization.CultureInfo("en")
                            Case "de-DE"
                                CurrentCulture = New Globalization.CultureInfo("de")
                            Case "fr-FR"
                                CurrentCulture = New Globalization.CultureInfo("fr")
                            Case Else
                                CurrentCulture = Thread.CurrentThread.CurrentUICulture
                        End Select
                    Next
                End If
            Catch ex As Exception

            End Try

            ' EMailUpdate gets a reference to this form before the controls exist; Finish later
            ' calls EMailUpdate.TransferEMailsToTicketStore from the database task.
            EMailUpdate.Form = Me

            ADInformation.General.Service = "Server"

            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            General.WriteInfo("-----> Starting wizard")

            ' The form stays on top until Finish or the update path in ExecuteSql clears TopMost
            ' ahead of their message boxes.
            TopMost = True

            CommandsCountProgressbar.Visible = False

            General.WriteInfo("-----> Clear HostPanel")
            ' The greeting is the first page; the navigation handlers recognise each page only by
            ' its presence in HostPanel.Controls.
            HostPanel.Controls.Clear()
            HostPanel.Controls.Add(MyGreeting)

            General.WriteInfo("-----> Add Greeting")
            ShowButtons(ButtonState.OnlyNext)

            ' The localized texts carry a %P% placeholder that is filled with the product name
            ' here and in HeaderLabel below.
            Text = Localizer.Localize("Wizard").Replace("%P%", "myContactCenter Server")
            BackButton.Text = Localizer.Localize("Back")
            NextButton.Text = Localizer.Localize("Forward")
            MyGreeting.Dock = DockStyle.Fill
            MyUsers.Dock = DockStyle.Fill
            MyFinish.Dock = DockStyle.Fill

            HeaderLabel.Text = Localizer.Localize("Header").Replace("%P%", "myContactCenter Server")
            StartPosition = FormStartPosition.CenterScreen
            General.WriteInfo("-----> Wizard created")

            HeaderLabel.Font = New Font("Tahoma", 16)
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    '----------------------------------------------------------------------------------
    ' Buttons
    '----------------------------------------------------------------------------------
    Private Sub NextButton_Click(sender As Object, e As EventArgs) Handles NextButton.Click
        ' The page checks run from the last page back to the first, and each check sees the page
        ' left by the one before. Moving forward therefore matches at most one block per click: on
        ' the greeting page only the final block matches, whereas in first-to-last order the new
        ' SQL page would be validated in the same click.
        Try
            NextButton.Focus()

            General.WriteInfo("-----> Next Clicked")

            CommandsCountProgressbar.Visible = False

            ' Reaching this point needs an earlier click that put MyFinish in HostPanel; this
            ' click then starts the real work.
            If HostPanel.Controls.Contains(MyFinish) AndAlso Not _finishStarted Then
                General.WriteInfo("-----> Reached Finish up")
                CommandsCountProgressbar.LookAndFeel.SetSkinStyle("Whiteprint")
                CommandsCountProgressbar.Visible = True
                NextButton.Enabled = False
                BackButton.Enabled = False
                _finishStarted = True
                ' StartNew returns at once, so the two lines below run before Finish itself
                ' disables both buttons on the UI thread.
                Task.Factory.StartNew(AddressOf Finish)
                NextButton.Enabled = True
                BackButton.Enabled = True
            End If

            If HostPanel.Controls.Contains(MyUsers) Then
                General.WriteInfo("-----> Reached Finish")
                ' The user page is left only when CheckPWD accepts the entered credentials;
                ' otherwise the page stays and no buttons change.
                If MyUsers.CheckPWD = True Then
                    ShowButtons(ButtonState.Finish)
                    HostPanel.Controls.Clear()
                    HostPanel.Controls.Add(MyFinish)
                End If
            End If

            If HostPanel.Controls.Contains(MonitoringDataBaseConfigurator) Then
                General.WriteInfo("-----> Reached Users")

                ' Error text is cleared before validating so that a message from an earlier failed
                ' attempt does not stay on the combo box. Only a successful login check for the
                ' chosen database type moves on; any other type leaves the page in place.
                If MonitoringDataBaseConfigurator.DatabaseType = DatabaseType.MsSql Then
                    monitoringMsSqlServerSetupData.SQLServers.ErrorText = ""

                    If CheckMsSqlMonitoringLogin() = True Then
                        ShowButtons(ButtonState.Both)
                        HostPanel.Controls.Clear()
                        HostPanel.Controls.Add(MyUsers)
                    End If
                ElseIf MonitoringDataBaseConfigurator.DatabaseType = DatabaseType.PostgreSql Then
                    monitoringPostgreServerSetupData.PostgreSqlServersComboBoxEdit.ErrorText = ""
                    If CheckPostgreSQLMonitoringLogin() = True Then
                        ShowButtons(ButtonState.Both)
                        HostPanel.Controls.Clear()
                        HostPanel.Controls.Add(MyUsers)
                    End If
                Else

                End If

            End If

            If HostPanel.Controls.Contains(myCCMsSqlServerSetupData) Then
                General.WriteInfo("-----> Reached Users")
                myCCMsSqlServerSetupData.SQLServers.ErrorText = ""

                ' After the main SQL Server login is validated, its selected database and server
                ' are handed to the monitoring page, which receives them before it is shown.
                If CheckSQLLogin() = True Then
                    ShowButtons(ButtonState.Both)
                    HostPanel.Controls.Clear()

                    MonitoringDataBaseConfigurator.UsedSqlDatabase = myCCMsSqlServerSetupData.SelectedDatabase
                    MonitoringDataBaseConfigurator.UsedSqlDatabaseServer = myCCMsSqlServerSetupData.SelectedDatabaseServer

                    HostPanel.Controls.Add(MonitoringDataBaseConfigurator)
                    MonitoringDataBaseConfigurator.Dock = DockStyle.Fill
                End If
            End If

            If HostPanel.Controls.Contains(MyGreeting) Then
                General.WriteInfo("-----> Reached CreateDB")
                ShowButtons(ButtonState.Both)
                HostPanel.Controls.Clear()
                HostPanel.Controls.Add(myCCMsSqlServerSetupData)
                myCCMsSqlServerSetupData.Dock = DockStyle.Fill
                ' Server discovery starts when the SQL page first appears from the greeting; going
                ' back to it from the monitoring page does not search again.
                myCCMsSqlServerSetupData.StartSearching()
            End If
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    Private Sub BackButton_Click(sender As Object, e As EventArgs) Handles BackButton.Click
        ' The checks run from the first page to the last, the reverse of NextButton_Click, so the
        ' page just put in HostPanel never matches a later block and each click moves back exactly
        ' one page.
        Try
            General.WriteInfo("-----> BACK Clicked")

            If HostPanel.Controls.Contains(myCCMsSqlServerSetupData) Then
                General.WriteInfo("-----> Reached Greeting")
                ShowButtons(ButtonState.OnlyNext)
                HostPanel.Controls.Clear()
                HostPanel.Controls.Add(MyGreeting)
            End If

            If HostPanel.Controls.Contains(MonitoringDataBaseConfigurator) Then
                General.WriteInfo("-----> Reached CreateDB")
                HostPanel.Controls.Clear()
                HostPanel.Controls.Add(myCCMsSqlServerSetupData)
                ShowButtons(ButtonState.Both)
            End If

            If HostPanel.Controls.Contains(MyUsers) Then
                General.WriteInfo("-----> Reached CreateDB")
                HostPanel.Controls.Clear()

                ' On the way back from the user page the monitoring page is given UsedSqlDatabase
                ' and UsedSqlDatabaseServer, whereas the forward path passes SelectedDatabase and
                ' SelectedDatabaseServer.
                MonitoringDataBaseConfigurator.UsedSqlDatabase = myCCMsSqlServerSetupData.UsedSqlDatabase
                MonitoringDataBaseConfigurator.UsedSqlDatabaseServer = myCCMsSqlServerSetupData.UsedSqlDatabaseServer

                HostPanel.Controls.Add(MonitoringDataBaseConfigurator)
                ShowButtons(ButtonState.Both)
            End If

            If HostPanel.Controls.Contains(MyFinish) Then
                General.WriteInfo("-----> Reached Users")
                HostPanel.Controls.Clear()
                HostPanel.Controls.Add(MyUsers)
                ShowButtons(ButtonState.Both)
            End If

        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    '----------------------------------------------------------------------------------
    ' Show Buttons acording to State
    '----------------------------------------------------------------------------------
    Private Enum ButtonState
        ''' <summary>
        ''' Both, OnlyBack and OnlyNext set only button visibility; Finish also relabels the Next
        ''' button.
        ''' </summary>
        Both
        OnlyBack
        OnlyNext
        Finish
    End Enum

    Private Sub ShowButtons(State As ButtonState)
        Try
            ' Both captions are reset on every call, so leaving the finish page with Back turns
            ' the "Finish" label back into "Forward".
            NextButton.Text = Localizer.Localize("Forward")
            BackButton.Text = Localizer.Localize("Back")
            Select Case State
                Case ButtonState.Both
                    NextButton.Visible = True
                    BackButton.Visible = True
                Case ButtonState.OnlyBack
                    NextButton.Visible = False
                    BackButton.Visible = True
                Case ButtonState.OnlyNext
                    NextButton.Visible = True
                    BackButton.Visible = False
                Case ButtonState.Finish
                    NextButton.Visible = True
                    BackButton.Visible = True
                    NextButton.Text = Localizer.Localize("Finish")

            End Select
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    '----------------------------------------------------------------------------------
    ' Finish
    '----------------------------------------------------------------------------------
    Private Sub Finish()
        ' The order of steps matters: services are stopped before the database is touched,
        ' ExecuteSql must finish before the account and version steps, and the services start
        ' again only after SetVersion and the registry options are written. The method runs on a
        ' pool thread, so every UI change goes through InvokeIfRequired.
        Try
            ' The server service is stopped without waiting for the command to finish (Shell with
            ' wait False), while serverManager then stops the ticket service and removes it so it
            ' can be installed again later with the new account.
            StopCCServer()

            serverManager.Stop()
            serverManager.UninstallService()

            General.WriteInfo("-----> Start Finish processes")
            ' Both event log sources are created before any SQL work; the logs are written by
            ' other code.
            EventLogWriter.CreateEventLog(EventLogWriter.LogSources.JobInfo)
            EventLogWriter.CreateEventLog(EventLogWriter.LogSources.ServerInfo)
            General.WriteInfo("-----> Event logs created")
            General.WriteInfo("-----> Start SQL scripts")
            WriteToState("Run SQL Scripts")
            InvokeIfRequired(Me, Sub()
                                     BackButton.Enabled = False
                                     NextButton.Enabled = False
                                 End Sub)

            ' The work is strictly sequential inside this task: the main SQL scripts, then the
            ' monitoring database chosen by type (any type other than MsSql takes the PostgreSQL
            ' path), then the e-mail transfer, then licensing. An exception skips the remaining
            ' steps but is logged, and the Finally still releases Finish.
            Task.Factory.StartNew(Sub()
                                      Try
                                          ' Now we can start the core sql scripts
                                          ExecuteSql()

                                          If MonitoringDataBaseConfigurator.DatabaseType = DatabaseType.MsSql Then
                                              ExecuteMonitoringMsSql()
                                          Else
                                              ExecuteMonitoringPostgreSql()
                                          End If

                                          EMailUpdate.TransferEMailsToTicketStore()

                                          UpdateLicensingData()
                                      Catch ex As Exception
                                          General.WriteInfo(ex.Message)
                                      Finally
                                          waitForSQLUpdates.Set()
                                      End Try
                                  End Sub)

            ' Blocks this worker, not the UI thread, until the database task signals.
            waitForSQLUpdates.WaitOne()
            ' Next is enabled again and Back stays disabled, so the user cannot return to earlier
            ' pages once the database has changed.
            InvokeIfRequired(Me, Sub()
                                     BackButton.Enabled = False
                                     NextButton.Enabled = True
                                 End Sub)

            'Writing Wizard To State
            WriteToState(Localizer.Localize("Configure") & " service permissions For user " & MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser)

            ' run lsa configuration

            If MyUsers.SelectedDomain = "." Then
                General.WriteInfo("-----> Run LSA As [" & MyUsers.SelectedUser & ", " & "SeServiceLogonRight" & "]")
                LsaUtility.SetRight(MyUsers.SelectedUser, "SeServiceLogonRight")
            Else
                General.WriteInfo("-----> Run LSA As [" & MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser & ", " & "SeServiceLogonRight" & "]")
                LsaUtility.SetRight(MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser, "SeServiceLogonRight")
            End If

            ' Configure server Service
            WriteToState(Localizer.Localize("Configure") & " myContactCenter Server")
            ' The logged command is the same as the one executed below except that the password is
            ' shown as ***.
            General.WriteInfo("-----> Run Shell [sc config " & Chr(34) & "myContactCenter Server" & Chr(34) & " obj= " & Chr(34) & MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser & Chr(34) & " password= " & Chr(34) & "***" & Chr(34) & ", AppWinStyle.Hide, True]")
            ' The password is escaped so quotes and trailing backslashes inside it do not end the
            ' quoted argument early; Shell waits for sc to exit before continuing.
            Shell("sc config " & Chr(34) & "myContactCenter Server" & Chr(34) & " obj= " & Chr(34) & MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser & Chr(34) & " password= " & Chr(34) & EscapeCommandLineArgument(MyUsers.SelectedPassword) & Chr(34), AppWinStyle.Hide, True)

            General.WriteInfo("-----> Add Directory Security [" & Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\wellevex Limited, " & MyUsers.SelectedDomain & " \ " & MyUsers.SelectedUser & "]")
            ' The service account receives full control on the application data folder, inherited
            ' by all subfolders and files.
            AddDirectorySecurity(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\wellevex Limited", MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser)

            SetRegistryPermissions()

            'Activating new ports for ActiveDirectoryAccess Domains
            Shell("netsh http delete urlacl url=http://*:6010/", AppWinStyle.Hide, True)
            ' Existing reservations for ports 6010 and 6011 are deleted first so that the add
            ' commands below register them for the newly chosen account.
            Shell("netsh http delete urlacl url=https://*:6011/", AppWinStyle.Hide, True)
            If MyUsers.SelectedDomain = "." Then
                Shell("netsh http add urlacl url=http://*:6010/ user=""" & MyUsers.SelectedUser & """ Listen=yes", AppWinStyle.Hide, True)
                Shell("netsh http add urlacl url=https://*:6011/ user=""" & MyUsers.SelectedUser & """ Listen=yes", AppWinStyle.Hide, True)
            Else
                Shell("netsh http add urlacl url=http://*:6010/ user=""" & MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser & """ Listen=yes", AppWinStyle.Hide, True)
                Shell("netsh http add urlacl url=https://*:6011/ user=""" & MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser & """ Listen=yes", AppWinStyle.Hide, True)
            End If

            ' GetServerVersionToUpdate gives the version being upgraded from and is called several
            ' times here and in the database task.
            WriteToState("Updating Database from Version " & GetServerVersionToUpdate.ToString)

            If GetServerVersionToUpdate() < New VersionNumber(9, 0, 0, 0) Then
                ' Move all calendar information to scheduler structures and data  
                CalendarToScheduler.UpdateToNewStructures()
            End If

            General.WriteInfo("Check if version to be updated [" & GetServerVersionToUpdate.ToString & "] < 9.2.0.0")
            ' Version is captured before SetVersion replaces the row in the version table; the
            ' registry checks below use this captured value.
            Dim Version As VersionNumber = GetServerVersionToUpdate()

            SetVersion()

            ' DBConnectionInfo is parsed here because ShowSQLHint reads its InitialCatalog and
            ' DataSource when the wizard closes.
            Helpers.DBConnectionInfo = New SqlClient.SqlConnectionStringBuilder(Helpers.GetConnString())
            ' TopMost is cleared so the closing message box is not covered by the form.
            InvokeIfRequired(Me, Sub()
                                     Try
                                         TopMost = False
                                     Catch ex As Exception

                                     End Try
                                 End Sub)

            Dim CurrentRegistryKey As RegistryKey = Nothing
            Try
                If Version < New VersionNumber("9.2.0.0") Then
                    If Version >= New VersionNumber("9.0.0.0") Then
                        CurrentRegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("Software\" & ProjectConstants.OEMPath & "\Server\Current\Options", True)
                        CurrentRegistryKey.SetValue("TrackingCorrection", "1", RegistryValueKind.DWord)
                        CurrentRegistryKey.Close()
                    End If

                    CurrentRegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("Software\" & ProjectConstants.OEMPath & "\Server\Current\Options", True)
                    CurrentRegistryKey.SetValue("UTCUpdate", "1", RegistryValueKind.DWord)

                End If
            Catch ex As Exception
                General.WriteInfo(ex.ToString)
            End Try
            ' Closes the key opened for UTCUpdate; the shared variable is reset so each following
            ' block starts without an open key.
            If CurrentRegistryKey IsNot Nothing Then CurrentRegistryKey.Close()
            CurrentRegistryKey = Nothing
            Try
                ' For each of the two client line manager key paths, EnablePowerDialMode is
                ' written as 0 only when the key or the value is missing, so an existing setting
                ' is kept.
                CurrentRegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Swyx\Client Line Manager\CurrentVersion\Options", True)
                If CurrentRegistryKey Is Nothing Then
                    CurrentRegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("Software\Swyx\Client Line Manager\CurrentVersion\Options", RegistryKeyPermissionCheck.ReadWriteSubTree)
                    CurrentRegistryKey.SetValue("EnablePowerDialMode", 0)
                Else
                    If CurrentRegistryKey.GetValue("EnablePowerDialMode") Is Nothing Then CurrentRegistryKey.SetValue("EnablePowerDialMode", 0)
                End If
            Catch ex As Exception
                General.WriteInfo(ex.ToString)
            End Try
            If CurrentRegistryKey IsNot Nothing Then CurrentRegistryKey.Close()
            CurrentRegistryKey = Nothing
            Try
                CurrentRegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("Software\T-Com\Client Line Manager\CurrentVersion\Options", True)
                If CurrentRegistryKey Is Nothing Then
                    CurrentRegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("Software\T-Com\Client Line Manager\CurrentVersion\Options", RegistryKeyPermissionCheck.ReadWriteSubTree)
                    CurrentRegistryKey.SetValue("EnablePowerDialMode", 0)
                Else
                    If CurrentRegistryKey.GetValue("EnablePowerDialMode") Is Nothing Then CurrentRegistryKey.SetValue("EnablePowerDialMode", 0)
                End If
            Catch ex As Exception
                General.WriteInfo(ex.ToString)
            End Try
            If CurrentRegistryKey IsNot Nothing Then CurrentRegistryKey.Close()

            ' start cc server
            StartCCServer()

            serverManager.InstallService(MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser, MyUsers.SelectedPassword)
            serverManager.Start()

            ' ShowSQLHint is modal, so Close runs after the user dismisses it, and closing raises
            ' FormClosed, which ends the process.
            InvokeIfRequired(Me, Sub()
                                     Try
                                         ShowSQLHint()
                                         Close()
                                     Catch ex As Exception

                                     End Try
                                 End Sub)
        Catch ex As Exception
            ' Failures are logged, and in both the success and the failure case the Finally kills
            ' the process, so the wizard never goes back to a page once Finish has begun.
            WriteInfo(ex.ToString)
        Finally
            ' we should exit ...
            Process.GetCurrentProcess.Kill()
        End Try
    End Sub

    ''' <summary>
    ''' Escapes a value for use inside a double-quoted command-line argument under the usual Windows
    ''' rules: backslashes directly before a quote are doubled and the quote gets a backslash, and a
    ''' run of trailing backslashes is doubled so it cannot escape the closing quote the caller
    ''' adds. Examples: a"b becomes a\"b, a\"b becomes a\\\"b, and ab\ becomes ab\\. Null or empty
    ''' input is returned unchanged.
    ''' </summary>
    Private Shared Function EscapeCommandLineArgument(value As String) As String
        If String.IsNullOrEmpty(value) Then Return value
        Dim escaped As String = Regex.Replace(value, "(\\*)""", "$1$1\""")
        Return Regex.Replace(escaped, "(\\+)$", "$1$1")
    End Function

    ''' <summary>
    ''' The version table is emptied and then given a single row holding this assembly's version.
    ''' Each step opens its own connection and has its own Try, so a failed delete does not stop the
    ''' insert.
    ''' </summary>
    Private Sub SetVersion()
        Try

            Using OutputConnection As New SqlConnection(SQLConnectionString(False))
                OutputConnection.Open()
                If OutputConnection.State = ConnectionState.Open Then
                    Dim CreateCommand As New SqlCommand
                    CreateCommand.Connection = OutputConnection
                    ' CommandTimeout 0 means no timeout for this command.
                    CreateCommand.CommandTimeout = 0
                    CreateCommand.CommandText = "delete from version"
                    CreateCommand.ExecuteNonQuery()
                    CreateCommand.Dispose()
                End If
            End Using
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Try

            Using OutputConnection As New SqlConnection(SQLConnectionString(False))
                OutputConnection.Open()
                If OutputConnection.State = ConnectionState.Open Then
                    Dim CreateCommand As New SqlCommand
                    CreateCommand.Connection = OutputConnection
                    CreateCommand.CommandTimeout = 0
                    CreateCommand.CommandText = "insert into version (version) values (@version)"
                    CreateCommand.Parameters.AddWithValue("@version", AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly()).ToString)
                    CreateCommand.ExecuteNonQuery()
                    CreateCommand.Dispose()
                End If
            End Using
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Waits for net start to finish so the service is running before the ticket service is
    ''' installed.
    ''' </summary>
    Private Sub StartCCServer()
        WriteToState(Localizer.Localize("Starting") & " myContactCenter Server")
        General.WriteInfo("-----> Run Shell [net start " & Chr(34) & "myContactCenter Server" & Chr(34) & ", AppWinStyle.Hide, True]")
        Shell("net start " & Chr(34) & "myContactCenter Server" & Chr(34), AppWinStyle.Hide, True)
    End Sub

    ''' <summary>
    ''' Shell does not wait here, so Finish goes on while the server service may still be stopping.
    ''' </summary>
    Private Sub StopCCServer()
        WriteToState(Localizer.Localize("Stopping") & " myContactCenter Server")
        General.WriteInfo("-----> Run Shell [net Stop " & Chr(34) & "myContactCenter Server]")
        Shell("net Stop " & Chr(34) & "myContactCenter Server" & Chr(34), AppWinStyle.Hide, False)
    End Sub

    Private Sub UpdateLicensingData()
        Try
            ' The SQL Server services must be configured before any of the Helpers licensing calls
            ' below.
            Helpers.ConfigureMsSqlServices()

            If Helpers.LicensingDataTableExists() Then
                General.WriteInfo("Licensing data found.")

                If (GetServerVersionToUpdate() <= New VersionNumber(9, 0, 5, 0)) Then
                    'correct version for migration history correction
                    Helpers.CorrectMigrationHistoryTable()
                End If
                If GetServerVersionToUpdate() < New VersionNumber(9, 0, 2, 0) Then
                    Helpers.ClearAllLicensingDataTableEntries()
                    Helpers.CreateValidLicensingDataTable()
                    Helpers.AddInstallationEvaluationKeys()
                Else
                    If (GetServerVersionToUpdate() < New VersionNumber(9, 0, 8, 0)) Then
                        Helpers.ClearPayPerUseLicensingLimits()
                        Helpers.CreateValidLicensingLimitsInLicensingDataTable()

                        Helpers.ClearProxyConfiguration()
                        Helpers.CreateValidProxyConfigurationInLicensingDataTable()
                    End If
                End If

            Else
                'Licensing data does not exist.
                If GetServerVersionToUpdate().Major < 9 Then
                    Helpers.CreateValidLicensingDataTable()
                    Helpers.AddInstallationEvaluationKeys()
                Else
                    General.WriteInfo("ERROR: Create licensing data skipped.")
                End If
            End If
        Catch ex As Exception
            ' A popup is shown on this worker thread and the exception is rethrown, so the
            ' database task in Finish logs it and skips anything that would have followed.
            ShowExceptionPopUp(Localizer.Localize("DatabaseCreationNotPossible"), Localizer.Localize("ContactReseller"), ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The message is followed by the full exception text, stack trace included, in a modal error
    ''' box.
    ''' </summary>
    Private Sub ShowExceptionPopUp(title As String, message As String, exception As Exception)
        Try
            Dim text As String = message & Environment.NewLine & Environment.NewLine & exception.ToString()

            XtraMessageBox.Show(text, title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The localized text carries %DB% and %I% placeholders that are filled with the catalog and
    ''' data source; DBConnectionInfo must already be set, which Finish does before calling this.
    ''' </summary>
    Private Sub ShowSQLHint()
        Try
            InvokeIfRequired(Me, Sub()
                                     Try
                                         XtraMessageBox.AllowCustomLookAndFeel = True
                                         XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel,
                                                         Localizer.Localize("SQLServerTCP").Replace("%DB%", Helpers.DBConnectionInfo.InitialCatalog).Replace("%I%", Helpers.DBConnectionInfo.DataSource),
                                                         Localizer.Localize("Database"),
                                                         MessageBoxButtons.OK,
                                                         MessageBoxIcon.Information)
                                     Catch ex As Exception
                                         WriteInfo(ex.ToString)
                                     End Try
                                 End Sub)
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shown only on the update path of ExecuteSql, when creating the database failed because it
    ''' exists or for another reason.
    ''' </summary>
    Private Sub ShowUpdateHint()
        Try
            InvokeIfRequired(Me, Sub()
                                     Try
                                         XtraMessageBox.AllowCustomLookAndFeel = True
                                         XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel,
                                                         Localizer.Localize("SQLServerUpdateHint"),
                                                         "Database",
                                                         MessageBoxButtons.OK,
                                                         MessageBoxIcon.Information)
                                     Catch ex As Exception
                                         WriteInfo(ex.ToString)
                                     End Try
                                 End Sub)
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub


    '----------------------------------------------------------------------------------
    ' Show What Wizard is Doing
    '----------------------------------------------------------------------------------
    Public Sub WriteToState(MSG As String)
        ' Each message is put above the earlier ones so the newest step stays at the top of the
        ' label, and it is written to the log as well.
        InvokeIfRequired(Me, Sub()
                                 MyFinish.StateLBL.Text = MSG & vbNewLine & MyFinish.StateLBL.Text
                                 MyFinish.Refresh()
                                 Refresh()
                             End Sub)
        General.WriteInfo(MSG)
    End Sub

    Public Sub WriteToStateWithClear(MSG As String)
        ' Replaces the label text instead of adding to it; showSQLRuntime calls this about once a
        ' second, so the label shows only the current SQL progress line.
        InvokeIfRequired(Me, Sub()
                                 MyFinish.StateLBL.Text = MSG
                                 MyFinish.Refresh()
                                 Refresh()
                             End Sub)
        General.WriteInfo(MSG)
    End Sub

    '----------------------------------------------------------------------------------
    ' Setting Permissions
    '----------------------------------------------------------------------------------
    Private Sub SetRegistryPermissions()
        'Setting reg Perm for USER running myCC Server

        Try
            General.WriteInfo("-----> Set RegPerm [Software\wellevex Limited\myContactCenter\Server\]")
            Dim RegKey As RegistryKey = Nothing
            ' The rule uses ContainerInherit with InheritOnly, so the rights apply to all subkeys
            ' of the server key but not to the key itself. If the key is missing, the call on
            ' Nothing throws and the catch only logs it.
            RegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\wellevex Limited\myContactCenter\Server\", True)

            Dim RegSec As RegistrySecurity = RegKey.GetAccessControl
            RegSec.AddAccessRule(New RegistryAccessRule(MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser, RegistryRights.QueryValues Or RegistryRights.SetValue Or RegistryRights.CreateSubKey Or RegistryRights.EnumerateSubKeys Or RegistryRights.Notify Or RegistryRights.ReadPermissions, InheritanceFlags.ContainerInherit, PropagationFlags.InheritOnly, Security.AccessControl.AccessControlType.Allow))

            If RegKey IsNot Nothing Then RegKey.SetAccessControl(RegSec)
            If RegKey IsNot Nothing Then RegKey.Close()
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Adds an allow rule to the existing ACL rather than replacing it. The two inheritance flags
    ''' are separate bits, so + gives the same value as Or and the rule reaches files and
    ''' subfolders.
    ''' </summary>
    Public Sub AddDirectorySecurity(ByVal DirectoryName As String, account As String)
        Try
            'sets directory security
            Dim rgDirectorySecurity As DirectorySecurity = IO.Directory.GetAccessControl(DirectoryName)
            Dim rule As FileSystemAccessRule = New FileSystemAccessRule(account, FileSystemRights.FullControl, InheritanceFlags.ObjectInherit + InheritanceFlags.ContainerInherit, PropagationFlags.None, AccessControlType.Allow)

            rgDirectorySecurity.AddAccessRule(rule)
            Directory.SetAccessControl(DirectoryName, rgDirectorySecurity)
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the whole file at the given path as text. On any error it logs and returns an empty
    ''' string, which Regex.Split turns into one empty batch that ExecuteSql counts and logs as
    ''' empty.
    ''' </summary>
    Private Function GetScript(ScriptName As String) As String
        Try
            Dim AsmBlub As Assembly = Assembly.GetExecutingAssembly()
            Using Rd As New StreamReader(ScriptName)

                With Rd

                    Return .ReadToEnd()
                End With
            End Using

        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Return ""
    End Function


    ''' <summary>
    ''' Each CreateSubKey opens the level if it already exists and creates it otherwise, so the
    ''' options key is written whether or not an earlier install created it.
    ''' </summary>
    Public Sub SetDatabaseConnectionString(ConStr As String)
        Try
            Dim OptionsKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software", RegistryKeyPermissionCheck.ReadWriteSubTree).CreateSubKey("wellevex Limited", RegistryKeyPermissionCheck.ReadWriteSubTree).CreateSubKey("myContactCenter", RegistryKeyPermissionCheck.ReadWriteSubTree).CreateSubKey("Server", RegistryKeyPermissionCheck.ReadWriteSubTree).CreateSubKey("Current", RegistryKeyPermissionCheck.ReadWriteSubTree).CreateSubKey("Options", RegistryKeyPermissionCheck.ReadWriteSubTree)

            OptionsKey.SetValue("ConnectionString", ConStr)
            OptionsKey.Close()
            OptionsKey = Nothing
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The database type is stored as a DWORD holding the enum value, next to the connection
    ''' string, in the same options key as the main connection string.
    ''' </summary>
    Public Sub SetMonitoringConnectionString(ConStr As String, type As DatabaseType)
        Try
            Dim OptionsKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software", RegistryKeyPermissionCheck.ReadWriteSubTree).CreateSubKey("wellevex Limited", RegistryKeyPermissionCheck.ReadWriteSubTree).CreateSubKey("myContactCenter", RegistryKeyPermissionCheck.ReadWriteSubTree).CreateSubKey("Server", RegistryKeyPermissionCheck.ReadWriteSubTree).CreateSubKey("Current", RegistryKeyPermissionCheck.ReadWriteSubTree).CreateSubKey("Options", RegistryKeyPermissionCheck.ReadWriteSubTree)

            OptionsKey.SetValue("MonitoringConnectionString", ConStr)
            OptionsKey.SetValue("MonitoringDatabaseType", type, RegistryValueKind.DWord)
            OptionsKey.Close()
            OptionsKey = Nothing
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Works in phases on one connection: connect to the server with the True connection string and
    ''' try CREATE DATABASE; set up logins, users and roles; reconnect to the target database;
    ''' optionally back it up; run all pending script batches; then either seed the administrator
    ''' (new install) or apply the update corrections.
    ''' </summary>
    Private Sub ExecuteSql()
        Dim sqlcon As New SqlConnection
        Dim SqlCmd As New SqlCommand
        Dim SqlUseCmd As New SqlCommand
        Dim SqlCmdStr As String = String.Empty
        Dim DataBaseName As String = String.Empty

        Try
            Try
                ' CommandTimeout 0 means no timeout, which the backup and the USE statement issued
                ' through SqlUseCmd rely on.
                SqlUseCmd.CommandTimeout = 0

                'first connect to the real main DB (otherwise we cannot create The DB on the server ....)
                sqlcon.ConnectionString = SQLConnectionString(True)
                sqlcon.Open()
                General.WriteInfo("Connect to real DB " & sqlcon.ConnectionString)

                'Now trying to create Database on the Server
                General.WriteInfo(String.Format("Create Database {0} if possible", Trim(myCCMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem)))
                SqlCmd.Connection = sqlcon
                ' If the database already exists the statement throws, the catch logs it and
                ' _isNewInstall stays False; this is how an update is told apart from a new
                ' install.
                SqlCmd.CommandText = String.Format("Create Database [{0}] COLLATE SQL_Latin1_General_CP1_CI_AS", Trim(myCCMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem))
                General.WriteInfo(SqlCmd.CommandText)
                SqlCmd.ExecuteNonQuery()
                General.WriteInfo(String.Format("Database {0} created", Trim(myCCMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem)))
                ' The connection string is saved as soon as the database exists; it is written
                ' again after the login steps so the update path saves it too.
                SetDatabaseConnectionString(SQLConnectionString(False))
                General.WriteInfo("set ConnectionString: " & SQLConnectionString(False))
                _isNewInstall = True

            Catch ex As Exception
                General.WriteInfo(ex.ToString)
            End Try

            ' On update the form first drops TopMost and then shows the update hint; on a new
            ' install the service user is added to the local SQL Server groups.
            If Not _isNewInstall Then
                ' Database does exist, either old version or creation failed
                ' so we skipped creation
                InvokeIfRequired(Me, Sub()
                                         TopMost = False
                                     End Sub)
                InvokeIfRequired(Me, Sub()
                                         ShowUpdateHint()
                                     End Sub)
            Else
                AddUserToLocalGroup(MyUsers.SelectedDomain, MyUsers.SelectedUser)
            End If

            Try
                ' All statements below still run on the first connection, and each has its own Try
                ' so one failing statement does not stop the rest.
                SqlCmd.CommandText = "Use master"
                General.WriteInfo(SqlCmd.CommandText)
                SqlCmd.ExecuteNonQuery()

                Try
                    ' If the Windows login cannot be created with the full domain, it is tried
                    ' again with the text before the first dot; for example "SALES.INTERNAL"
                    ' becomes "SALES". An existing login also fails here and is only logged.
                    SqlCmd.CommandText = "CREATE LOGIN [" & MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser & "] from WINDOWS  WITH DEFAULT_DATABASE=[" & Trim(myCCMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem) & "] , DEFAULT_LANGUAGE=[English]"
                    General.WriteInfo(SqlCmd.CommandText)
                    SqlCmd.ExecuteNonQuery()
                Catch ex As Exception
                    General.WriteInfo(ex.ToString)
                    Try
                        SqlCmd.CommandText = "CREATE LOGIN [" & MyUsers.SelectedDomain.Split(".")(0) & "\" & MyUsers.SelectedUser & "] from WINDOWS  WITH DEFAULT_DATABASE=[" & Trim(myCCMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem) & "] , DEFAULT_LANGUAGE=[English]"
                        General.WriteInfo(SqlCmd.CommandText)
                        SqlCmd.ExecuteNonQuery()
                    Catch ext As Exception
                        General.WriteInfo(ext.ToString)
                    End Try
                End Try

                Try
                    ' ALTER LOGIN sets the default database and language even when the login
                    ' already existed from an earlier install.
                    SqlCmd.CommandText = "ALTER LOGIN [" & MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser & "]  WITH DEFAULT_DATABASE=[" & Trim(myCCMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem) & "] , DEFAULT_LANGUAGE=[English]"
                    General.WriteInfo(SqlCmd.CommandText)
                    SqlCmd.ExecuteNonQuery()
                Catch ex As Exception
                    General.WriteInfo(ex.ToString)
                    Try
                        SqlCmd.CommandText = "ALTER LOGIN [" & MyUsers.SelectedDomain.Split(".")(0) & "\" & MyUsers.SelectedUser & "]  WITH DEFAULT_DATABASE=[" & Trim(myCCMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem) & "] , DEFAULT_LANGUAGE=[English]"
                        General.WriteInfo(SqlCmd.CommandText)
                        SqlCmd.ExecuteNonQuery()
                    Catch ext As Exception
                        General.WriteInfo(ext.ToString)
                    End Try
                End Try

                Try
                    ' dbcreator is a server role, so it is granted while the connection is still
                    ' in master.
                    SqlCmd.CommandText = String.Format("sp_addsrvrolemember [{0}\{1}], dbcreator", MyUsers.SelectedDomain, MyUsers.SelectedUser)
                    General.WriteInfo(SqlCmd.CommandText)
                    SqlCmd.ExecuteNonQuery()
                Catch ex As Exception
                    General.WriteInfo(ex.ToString)
                End Try

                Try
                    ' The database user and role steps that follow need the connection switched to
                    ' the target database.
                    SqlCmd.CommandText = String.Format("Use [{0}]", Trim(myCCMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem))
                    General.WriteInfo(SqlCmd.CommandText)
                    SqlCmd.ExecuteNonQuery()
                Catch ex As Exception
                    General.WriteInfo(ex.ToString)
                End Try

                Try
                    ' Maps a database user named after the account to the Windows login, with the
                    ' same short-domain retry as the login steps.
                    SqlCmd.CommandText = String.Format("CREATE USER [{0}] for LOGIN [{1}\{0}]", MyUsers.SelectedUser, MyUsers.SelectedDomain)
                    General.WriteInfo(SqlCmd.CommandText)
                    SqlCmd.ExecuteNonQuery()
                Catch ex As Exception
                    General.WriteInfo(ex.ToString)
                    Try
                        SqlCmd.CommandText = String.Format("CREATE USER [{0}] for LOGIN [{1}\{0}]", MyUsers.SelectedUser, MyUsers.SelectedDomain.Split(".")(0))
                        General.WriteInfo(SqlCmd.CommandText)
                        SqlCmd.ExecuteNonQuery()
                    Catch ext As Exception
                        General.WriteInfo(ext.ToString)
                    End Try
                End Try

                ' add grant dbaccess access rule
                Try
                    SqlCmd.CommandText = String.Format("sp_grantdbaccess [{0}]", MyUsers.SelectedUser)
                    General.WriteInfo(SqlCmd.CommandText)
                    SqlCmd.ExecuteNonQuery()
                Catch ex As Exception
                    General.WriteInfo(ex.ToString)
                End Try

                Try
                    ' db_owner gives the service account full rights in the target database.
                    SqlCmd.CommandText = String.Format("sp_addrolemember db_owner, [{0}]", MyUsers.SelectedUser)
                    General.WriteInfo(SqlCmd.CommandText)
                    SqlCmd.ExecuteNonQuery()
                Catch ex As Exception
                    General.WriteInfo(ex.ToString)
                End Try

                Try
                    ' The report user is dropped first so it is created fresh for the report login
                    ' created below; on a new database this fails and is only logged.
                    SqlCmd.CommandText = "sp_dropuser 'myContactCenterReport'"
                    General.WriteInfo(SqlCmd.CommandText)
                    SqlCmd.ExecuteNonQuery()
                Catch ex As Exception
                    General.WriteInfo(ex.ToString)
                End Try

                Try
                    SqlCmd.CommandText = "Use [master]"
                    General.WriteInfo(SqlCmd.CommandText)
                    SqlCmd.ExecuteNonQuery()
                Catch ex As Exception
                    General.WriteInfo(ex.ToString)
                End Try

                Try
                    ' The report login uses SQL Server authentication, with password policy and
                    ' expiry checks turned off and the target database as its default.
                    SqlCmd.CommandText = "CREATE LOGIN [myContactCenterReport]  WITH PASSWORD=N'<SERVICE_LOGIN_PASSWORD>', CHECK_EXPIRATION=OFF, CHECK_POLICY=OFF, DEFAULT_DATABASE=[" & Trim(myCCMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem) & "], DEFAULT_LANGUAGE=[English]"
                    General.WriteInfo(SqlCmd.CommandText)
                    SqlCmd.ExecuteNonQuery()
                Catch ex As Exception
                    General.WriteInfo(ex.ToString)
                End Try

                Try
                    ' The closing bracket is appended outside String.Format, giving the same "Use
                    ' [name]" text as the other switches.
                    SqlCmd.CommandText = String.Format("Use [{0}", Trim(myCCMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem)) & "]"
                    General.WriteInfo(SqlCmd.CommandText)
                    SqlCmd.ExecuteNonQuery()
                Catch ex As Exception
                    General.WriteInfo(ex.ToString)
                End Try

                Try
                    ' The report user is given db_datareader membership below, so it can read but
                    ' not write.
                    SqlCmd.CommandText = "CREATE USER [myContactCenterReport] for LOGIN [myContactCenterReport] WITH DEFAULT_SCHEMA=[db_datareader]"
                    General.WriteInfo(SqlCmd.CommandText)
                    SqlCmd.ExecuteNonQuery()
                Catch ex As Exception
                    General.WriteInfo(ex.ToString)
                End Try

                Try
                    SqlCmd.CommandText = "sp_grantdbaccess [myContactCenterReport]"
                    General.WriteInfo(SqlCmd.CommandText)
                    SqlCmd.ExecuteNonQuery()
                Catch ex As Exception
                    General.WriteInfo(ex.ToString)
                End Try

                Try
                    SqlCmd.CommandText = "sp_addrolemember db_datareader, [myContactCenterReport]"
                    General.WriteInfo(SqlCmd.CommandText)
                    SqlCmd.ExecuteNonQuery()
                Catch ex As Exception
                    General.WriteInfo(ex.ToString)
                End Try
            Catch ex As Exception
                General.WriteInfo(ex.ToString)
            End Try

            ' The first connection is closed and its object reused below for the target database.
            SqlCmd.Dispose()
            sqlcon.Close()
            '... trying to reconnect to the database and make sure it really does exist
            '... so given it a change to surface
            Try
                SetDatabaseConnectionString(SQLConnectionString(False))
                General.WriteInfo("set ConnectionString: " & SQLConnectionString(False))

                ' The very large connect timeout gives a newly created database time to come
                ' online. If the connection still fails, a warning is shown and the method returns
                ' without running any scripts, while Finish carries on after its wait.
                sqlcon.ConnectionString = SQLConnectionString(False) & ";Connection Timeout=1000000"
                sqlcon.Open()
            Catch ex As Exception
                General.WriteInfo(ex.ToString)
                InvokeIfRequired(Me, Sub()
                                         Try
                                             XtraMessageBox.AllowCustomLookAndFeel = True
                                             XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel, "Connect to database failed permanently, Installation stopped", "Warning", MessageBoxButtons.OK)
                                         Catch ex2 As Exception
                                             General.WriteInfo(ex2.ToString)
                                         End Try
                                     End Sub)
                Exit Sub
            End Try

            ' skip if we created a new database
            If Not _isNewInstall AndAlso myCCMsSqlServerSetupData.CreateBackupCB.Checked = True Then
                Try
                    WriteToState("Create Backup")
                    sqlcon.Close()
                    If sqlcon.State <> ConnectionState.Open Then sqlcon.Open()
                    SqlUseCmd.Connection = sqlcon
                    Dim BackUpString As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & ProjectConstants.OEMPath & "\Server\Backup\" & Trim(myCCMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem)
                    ' The file name is the database name directly followed by year, month, day,
                    ' hour, minute and second joined by underscores, with no zero padding, under
                    ' the Backup folder in the common application data path.
                    BackUpString = String.Format("{0}{1}_{2}_{3}_{4}_{5}_{6}.bak", BackUpString, Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second)
                    SqlUseCmd.CommandText = String.Format("BACKUP DATABASE {0} TO DISK = '{1}'", Trim(myCCMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem), BackUpString)
                    SqlUseCmd.CommandType = CommandType.Text
                    SqlUseCmd.CommandTimeout = 0
                    General.WriteInfo(SqlUseCmd.CommandText)
                    SqlUseCmd.ExecuteNonQuery()
                    Application.DoEvents()
                Catch ex As Exception
                    General.WriteInfo(ex.ToString)
                End Try
            End If

            'Use Needed Database !
            SqlUseCmd.Connection = sqlcon
            ' The reconnected session is switched to the target database before the scripts are
            ' counted and run.
            SqlUseCmd.CommandText = String.Format("Use [{0}]", Trim(myCCMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem))
            General.WriteInfo(SqlUseCmd.CommandText)
            SqlUseCmd.ExecuteNonQuery()

            Try
                ' Any LIC folder under the startup path is deleted with all its contents before
                ' the scripts run.
                If My.Computer.FileSystem.DirectoryExists(Path() & "\LIC") Then
                    My.Computer.FileSystem.DeleteDirectory(Path() & "\LIC", FileIO.DeleteDirectoryOption.DeleteAllContents)
                End If
            Catch ex As Exception
                General.WriteInfo(ex.ToString)
            End Try

            'Now Run All Scripts
            General.WriteInfo(String.Format("Open connection to '{0}' with {1}", Trim(myCCMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem), sqlcon.ConnectionString))

            'Get the Version currently running on this Server to Update to latest version
            Dim Version As VersionNumber = GetServerVersionToUpdate()

            'Getting all the scripts to run from the SQL folder in the application
            'We need to filter using the version (not equal) only scripts to update needs to run again
            Dim Scripts As SortedDictionary(Of VersionNumber, String) = GetSQLScripts(Version)

            ' Two passes over the scripts: the first only splits them to count batches and set the
            ' progress bar maximum, and the second executes them. A Nothing result, from a failure
            ' in GetSQLScripts, skips both.
            If Scripts IsNot Nothing AndAlso Scripts.Count > 0 Then
                Dim Count As Integer = 0
                For Each file As String In Scripts.Values
                    Try
                        ' Scripts are split on GO as a whole word regardless of case, so "A GO B
                        ' go C" gives three batches while a word such as GOTO is not split.
                        Dim C() As String = Regex.Split(GetScript(file), "\bGO\b", RegexOptions.IgnoreCase)
                        Count += C.Count

                    Catch ex As Exception
                        General.WriteInfo(ex.Message)
                    End Try
                Next

                InvokeIfRequired(Me, Sub()
                                         CommandsCountProgressbar.Properties.Maximum = Count
                                         CommandsCountProgressbar.Properties.Minimum = 0
                                         CommandsCountProgressbar.Position = 1
                                     End Sub)
                WriteToState("Run " & Count & " SQL Commands")

                ' The runtime monitor runs on its own task until SQLRuntimStop is set after the
                ' second pass.
                Task.Factory.StartNew(Sub()
                                          showSQLRuntime()
                                      End Sub)

                ' Each batch runs on a new connection to the target database with no timeout, so
                ' one failed batch cannot affect the next. SQL and other errors are logged
                ' together with the batch text and execution continues with the next batch and
                ' file.
                For Each file As String In Scripts.Values
                    Try
                        General.WriteInfo("Execute command in file " & file)
                        Dim scriptString() As String = Regex.Split(GetScript(file), "\bGO\b", RegexOptions.IgnoreCase)
                        For Each script As String In scriptString
                            ' The counter goes up before the empty check so the progress position
                            ' keeps pace with the Count from the first pass.
                            StatementNumber += 1
                            Try
                                General.WriteInfo("######################################################################## START ####################################################################################")
                                script = Trim(script)
                                If Not String.IsNullOrWhiteSpace(script) Then
                                    General.WriteInfo("Execute command " & StatementNumber & " in file " & file & vbCrLf & script)
                                    ' Wakes showSQLRuntime so it shows the new statement number
                                    ' without waiting out its one-second pause.
                                    waitTime.Set()
                                    Using sqlconLoop As New SqlConnection(SQLConnectionString(False))
                                        sqlconLoop.Open()
                                        Using cmdLoop As New SqlCommand
                                            cmdLoop.Connection = sqlconLoop
                                            cmdLoop.CommandText = script
                                            cmdLoop.CommandType = CommandType.Text
                                            cmdLoop.CommandTimeout = 0
                                            Dim Affected As Integer = cmdLoop.ExecuteNonQuery
                                            General.WriteInfo("Successfully executed command (" & Affected & ")")
                                        End Using
                                    End Using
                                Else
                                    General.WriteInfo("Command " & StatementNumber & " is empty")
                                End If
                                General.WriteInfo("######################################################################### STOP ####################################################################################")
                            Catch ex As SqlClient.SqlException
                                General.WriteInfo(ex.Message & vbCrLf & script)
                            Catch ex As Exception
                                General.WriteInfo(ex.Message & vbCrLf & script)
                            End Try
                        Next
                    Catch ex As Exception
                        General.WriteInfo(ex.Message)
                    End Try
                Next
            End If
            ' The flag is set before the final signal so the monitor leaves its loop as soon as it
            ' wakes.
            SQLRuntimStop = True
            waitTime.Set()
            WriteToStateWithClear("All SQL commands executed")

            ' A new database is seeded with the root administrator manager with ID 1, login
            ' allowed, and the culture chosen at startup; an update instead runs the
            ' ContactTracking GUID correction.
            If _isNewInstall Then
                sqlcon.Close()
                If sqlcon.State <> ConnectionState.Open Then sqlcon.Open()

                Dim cmd As New SqlCommand
                cmd.Connection = sqlcon
                cmd.CommandText = "insert into Managers ([Name],Password,IsRootAdministrator,IsLoginAllowed,ID,Culture) " &
                    " VALUES (@Name,@Password,@IsRootAdministrator,@IsLoginAllowed,@ID,@Culture)"
                cmd.Parameters.Add("@Name", SqlDbType.NVarChar)
                cmd.Parameters.Add("@Password", SqlDbType.NVarChar)
                cmd.Parameters.Add("@IsRootAdministrator", SqlDbType.Bit)
                cmd.Parameters.Add("@IsLoginAllowed", SqlDbType.Bit)
                cmd.Parameters.Add("@ID", SqlDbType.Int)
                cmd.Parameters.Add("@Culture", SqlDbType.NVarChar)
                cmd.Parameters("@Name").Value = "Administrator"
                cmd.Parameters("@Password").Value = "passwort"
                cmd.Parameters("@IsRootAdministrator").Value = True
                cmd.Parameters("@IsLoginAllowed").Value = True
                cmd.Parameters("@ID").Value = 1
                cmd.Parameters("@Culture").Value = CurrentCulture.Name
                General.WriteInfo(cmd.CommandText)
                cmd.CommandTimeout = 0
                cmd.ExecuteNonQuery()
                General.WriteInfo("Executed " & cmd.CommandText)
            Else
                sqlcon.Close()
                CorrectSwyxPickPush()
            End If

            If Not _isNewInstall AndAlso GetServerVersionToUpdate() < New VersionNumber("7.0.0.0") Then
                'create PBX cluster member
                SetPBXClusterMember()
            End If
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        General.WriteInfo("Finished")
    End Sub

    ''' <summary>
    ''' Shows the current statement number, the total and the time since the number last changed.
    ''' Example: while the position stays at 120 the elapsed time keeps growing; on the first pass
    ''' after it becomes 121, the message still uses the old start, and then Start is reset to now.
    ''' </summary>
    Private Sub showSQLRuntime()
        Dim Start As DateTime = Now
        Dim LastBeat As Integer = 0
        Do
            Try
                InvokeIfRequired(Me, Sub()
                                         CommandsCountProgressbar.Position = StatementNumber
                                     End Sub)
                WriteToStateWithClear("SQL Command No. " & CommandsCountProgressbar.Position & " from " & CommandsCountProgressbar.Properties.Maximum & " executing for " & Localizer.Localize(Now - Start))
                ' Returns after one second or as soon as ExecuteSql signals waitTime, whichever
                ' comes first.
                waitTime.WaitOne(1000)
                If LastBeat <> CommandsCountProgressbar.Position Then
                    LastBeat = CommandsCountProgressbar.Position
                    Start = Now
                End If
            Catch ex As Exception
                WriteInfo(ex.ToString)
            End Try
        Loop Until SQLRuntimStop
    End Sub

    Private Sub ExecuteMonitoringMsSql()
        Try
            If GetServerVersionToUpdate() <= New VersionNumber(9, 0, 6, 0) Then
                'correct migration history for updates up to (9.0.6.0)
                WriteInfo("Correcting ticketing migration history.")
                Helpers.CorrectTicketingMigrationHistoryTable()
            End If

            Helpers.ConfigureMsSqlMonitoringService(True)
            Dim _tickets As TicketService = Helpers._serviceProviderMsSqlMonitoring.GetService(Of TicketService)()
            _tickets.Migrate()

            Dim sqlcon As New SqlConnection
            Dim SqlCmd As New SqlCommand
            Dim SqlUseCmd As New SqlCommand
            Dim SqlCmdStr As String = String.Empty
            Dim DataBaseName As String = String.Empty

            Try
                Try

                    SqlUseCmd.CommandTimeout = 0

                    'first connect to the real main DB (otherwise we cannot create The DB on the server ....)
                    sqlcon.ConnectionString = SQLTicketingConnectionString(True)
                    sqlcon.Open()
                    General.WriteInfo("Connect to real DB " & sqlcon.ConnectionString)

                    'Now trying to create Database on the Server
                    General.WriteInfo(String.Format("Create Database {0} if possible", CStr(monitoringMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem).Trim()))
                    SqlCmd.Connection = sqlcon
                    SqlCmd.CommandText = String.Format("Create Database [{0}] COLLATE SQL_Latin1_General_CP1_CI_AS", CStr(monitoringMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem).Trim())
                    General.WriteInfo(SqlCmd.CommandText)
                    SqlCmd.ExecuteNonQuery()
                    General.WriteInfo(String.Format("Database {0} created", CStr(monitoringMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem).Trim()))
                    General.WriteInfo("set ConnectionString: " & SQLTicketingConnectionString(False))
                Catch ex As Exception
                    General.WriteInfo(ex.ToString)
                End Try

                ' skip if we created a new database
                If Not _isNewInstall AndAlso monitoringMsSqlServerSetupData.CreateBackupCB.Checked = True Then
                    Try
                        WriteToState("Create Backup")
                        sqlcon.Close()
                        If sqlcon.State <> ConnectionState.Open Then sqlcon.Open()
                        SqlUseCmd.Connection = sqlcon
                        Dim BackUpString As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & ProjectConstants.OEMPath & "\Server\Backup\" & CStr(monitoringMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem).Trim()
                        BackUpString = String.Format("{0}{1}_{2}_{3}_{4}_{5}_{6}.bak", BackUpString, Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second)
                        SqlUseCmd.CommandText = String.Format("BACKUP DATABASE {0} TO DISK = '{1}'", CStr(monitoringMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem).Trim(), BackUpString)
                        SqlUseCmd.CommandType = CommandType.Text
                        SqlUseCmd.CommandTimeout = 0
                        General.WriteInfo(SqlUseCmd.CommandText)
                        SqlUseCmd.ExecuteNonQuery()
                        Application.DoEvents()
                    Catch ex As Exception
                        General.WriteInfo(ex.ToString)
                    End Try
                End If

                ' Unlike ExecuteSql, the service user is added to the local SQL Server groups on
                ' both new installs and updates.
                AddUserToLocalGroup(MyUsers.SelectedDomain, MyUsers.SelectedUser)

                Try

                    SqlCmd.CommandText = "Use master"
                    General.WriteInfo(SqlCmd.CommandText)
                    SqlCmd.ExecuteNonQuery()

                    Try
                        SqlCmd.CommandText = "CREATE LOGIN [" & MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser & "] from WINDOWS  WITH DEFAULT_DATABASE=[" & CStr(monitoringMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem).Trim() & "] , DEFAULT_LANGUAGE=[English]"
                        General.WriteInfo(SqlCmd.CommandText)
                        SqlCmd.ExecuteNonQuery()
                    Catch ex As Exception
                        General.WriteInfo(ex.ToString)
                        Try
                            SqlCmd.CommandText = "CREATE LOGIN [" & MyUsers.SelectedDomain.Split(".")(0) & "\" & MyUsers.SelectedUser & "] from WINDOWS  WITH DEFAULT_DATABASE=[" & CStr(monitoringMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem).Trim() & "] , DEFAULT_LANGUAGE=[English]"
                            General.WriteInfo(SqlCmd.CommandText)
                            SqlCmd.ExecuteNonQuery()
                        Catch ext As Exception
                            General.WriteInfo(ext.ToString)
                        End Try
                    End Try

                    Try
                        SqlCmd.CommandText = "ALTER LOGIN [" & MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser & "]  WITH DEFAULT_DATABASE=[" & CStr(monitoringMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem).Trim() & "] , DEFAULT_LANGUAGE=[English]"
                        General.WriteInfo(SqlCmd.CommandText)
                        SqlCmd.ExecuteNonQuery()
                    Catch ex As Exception
                        General.WriteInfo(ex.ToString)
                        Try
                            SqlCmd.CommandText = "ALTER LOGIN [" & MyUsers.SelectedDomain.Split(".")(0) & "\" & MyUsers.SelectedUser & "]  WITH DEFAULT_DATABASE=[" & CStr(monitoringMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem).Trim() & "] , DEFAULT_LANGUAGE=[English]"
                            General.WriteInfo(SqlCmd.CommandText)
                            SqlCmd.ExecuteNonQuery()
                        Catch ext As Exception
                            General.WriteInfo(ext.ToString)
                        End Try
                    End Try

                    Try
                        SqlCmd.CommandText = String.Format("sp_addrolemember dbcreator, [{0}]", MyUsers.SelectedUser)
                        General.WriteInfo(SqlCmd.CommandText)
                        SqlCmd.ExecuteNonQuery()
                    Catch ex As Exception
                        General.WriteInfo(ex.ToString)
                    End Try

                    Try
                        SqlCmd.CommandText = String.Format("Use [{0}]", CStr(monitoringMsSqlServerSetupData.DataBaseNameComboBox.SelectedItem).Trim())
                        General.WriteInfo(SqlCmd.CommandText)
                        SqlCmd.ExecuteNonQuery()
                    Catch ex As Exception
                        General.WriteInfo(ex.ToString)
                    End Try

                    Try
                        SqlCmd.CommandText = String.Format("CREATE USER [{0}] for LOGIN [{1}\{0}]", MyUsers.SelectedUser, MyUsers.SelectedDomain)
                        General.WriteInfo(SqlCmd.CommandText)
                        SqlCmd.ExecuteNonQuery()
                    Catch ex As Exception
                        General.WriteInfo(ex.ToString)
                        Try
                            SqlCmd.CommandText = String.Format("CREATE USER [{0}] for LOGIN [{1}\{0}]", MyUsers.SelectedUser, MyUsers.SelectedDomain.Split(".")(0))
                            General.WriteInfo(SqlCmd.CommandText)
                            SqlCmd.ExecuteNonQuery()
                        Catch ext As Exception
                            General.WriteInfo(ext.ToString)
                        End Try
                    End Try

                    ' add grant dbaccess access rule
                    Try
                        SqlCmd.CommandText = String.Format("sp_grantdbaccess [{0}]", MyUsers.SelectedUser)
                        General.WriteInfo(SqlCmd.CommandText)
                        SqlCmd.ExecuteNonQuery()
                    Catch ex As Exception
                        General.WriteInfo(ex.ToString)
                    End Try

                    Try
                        SqlCmd.CommandText = String.Format("sp_addrolemember db_owner, [{0}]", MyUsers.SelectedUser)
                        General.WriteInfo(SqlCmd.CommandText)
                        SqlCmd.ExecuteNonQuery()
                    Catch ex As Exception
                        General.WriteInfo(ex.ToString)
                    End Try
                Catch ex As Exception
                    General.WriteInfo(ex.ToString)
                End Try

                SqlCmd.Dispose()
                sqlcon.Close()
                ' The monitoring connection string is stored only after the login steps, even if
                ' some of them failed.
                SetMonitoringConnectionString(SQLTicketingConnectionString(False), DatabaseType.MsSql)
            Catch ex As Exception
                General.WriteInfo(ex.ToString)
            End Try
            General.WriteInfo("Finished")
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Order: create the ticket role, apply the Entity Framework Core migrations with the
    ''' administrator credentials from the page, give ownership of the database to the ticket role,
    ''' grant it rights on the created tables and sequences, and store a connection string. The
    ''' stored string has no user name or password. Errors show a popup but are not rethrown, so
    ''' Finish goes on.
    ''' </summary>
    Private Sub ExecuteMonitoringPostgreSql()
        Try
            ' If the role already exists, CREATE USER fails inside createPostgresUser and is only
            ' logged, so repeated installs continue.
            createPostgresUser("myContactCenterTicket", "<SERVICE_LOGIN_PASSWORD>")
            Dim ConnectionString = $"Database=""{monitoringPostgreServerSetupData.Database}"";Host=""{monitoringPostgreServerSetupData.Server}"";Username=""{monitoringPostgreServerSetupData.User}"";Password='{monitoringPostgreServerSetupData.Password}'"
            Helpers.ConfigurePostgreSqlMonitoringServices(ConnectionString)

            ' A context factory is taken from the service provider; each context is disposed right
            ' after migrating.
            Dim dbContextProvider = Helpers._serviceProviderPostgreSqlMonitoring.GetService(Of Func(Of TicketContext))()

            Using dbcontext As TicketContext = dbContextProvider.Invoke()
                dbcontext.Database.Migrate()
            End Using

            ' add other settings, trigger, constraints etc whatever...
            updateDatabaseOwner()
            updateDatabasePrivileges()

            SetMonitoringConnectionString($"Database={monitoringPostgreServerSetupData.Database};Host={monitoringPostgreServerSetupData.Server}", DatabaseType.PostgreSql)

        Catch ex As Exception
            WriteInfo(ex.ToString)
            ShowExceptionPopUp(Localizer.Localize("DatabaseCreationNotPossible"), Localizer.Localize("ContactReseller"), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Grants the ticket role full rights on every sequence and table the migrations created,
    ''' including the migration history table. All grants share one Try, so the first failing grant
    ''' skips the rest.
    ''' </summary>
    Private Sub updateDatabasePrivileges()
        Using NewConnection As New Npgsql.NpgsqlConnection
            Try
                NewConnection.ConnectionString = $"Host=""{monitoringPostgreServerSetupData.Server}"";Username=""{monitoringPostgreServerSetupData.User}"";Password='{monitoringPostgreServerSetupData.Password}';Database=""{monitoringPostgreServerSetupData.Database}"""
                NewConnection.Open()
                Dim updates As New List(Of String) From {
                    "GRANT ALL ON SEQUENCE ""ChatComment_ID_seq"" TO ""myContactCenterTicket""",
                    "GRANT ALL ON SEQUENCE ""ChatData_ID_seq"" TO ""myContactCenterTicket""",
                    "GRANT ALL ON SEQUENCE ""Chat_ID_seq"" TO ""myContactCenterTicket""",
                    "GRANT ALL ON SEQUENCE ""EMailComment_ID_seq"" TO ""myContactCenterTicket""",
                    "GRANT ALL ON SEQUENCE ""EMailData_ID_seq"" TO ""myContactCenterTicket""",
                    "GRANT ALL ON SEQUENCE ""EMail_ID_seq"" TO ""myContactCenterTicket""",
                    "GRANT ALL ON SEQUENCE ""PhoneCallData_ID_seq"" TO ""myContactCenterTicket""",
                    "GRANT ALL ON SEQUENCE ""PhoneCall_ID_seq"" TO ""myContactCenterTicket""",
                    "GRANT ALL ON SEQUENCE ""Ticket_ID_seq"" TO ""myContactCenterTicket""",
                    "GRANT ALL ON TABLE ""Chat"" TO ""myContactCenterTicket""",
                    "GRANT ALL ON TABLE ""ChatComment"" TO ""myContactCenterTicket""",
                    "GRANT ALL ON TABLE ""ChatData"" TO ""myContactCenterTicket""",
                    "GRANT ALL ON TABLE ""EMail"" TO ""myContactCenterTicket""",
                    "GRANT ALL ON TABLE ""EMailComment"" TO ""myContactCenterTicket""",
                    "GRANT ALL ON TABLE ""EMailData"" TO ""myContactCenterTicket""",
                    "GRANT ALL ON TABLE ""PhoneCall"" TO ""myContactCenterTicket""",
                    "GRANT ALL ON TABLE ""PhoneCallData"" TO ""myContactCenterTicket""",
                    "GRANT ALL ON TABLE ""Ticket"" TO ""myContactCenterTicket""",
                    "GRANT ALL ON TABLE ""__EFMigrationsHistory"" TO ""myContactCenterTicket"""}

                If NewConnection.State = ConnectionState.Open Then
                    For Each update As String In updates
                        Using newSqlCommand As New Npgsql.NpgsqlCommand(update)
                            newSqlCommand.Connection = NewConnection
                            newSqlCommand.ExecuteNonQuery()
                        End Using
                    Next
                End If
            Catch ex As Exception
                WriteInfo(ex.ToString)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The connection names no database, so it uses the server's default for that user; ALTER
    ''' DATABASE must run while connected to a database other than the one being changed.
    ''' </summary>
    Private Sub updateDatabaseOwner()
        Using NewConnection As New Npgsql.NpgsqlConnection
            Try
                NewConnection.ConnectionString = $"Host=""{monitoringPostgreServerSetupData.Server}"";Username=""{monitoringPostgreServerSetupData.User}"";Password='{monitoringPostgreServerSetupData.Password}'"
                NewConnection.Open()
                If NewConnection.State = ConnectionState.Open Then
                    Dim update As String = $"ALTER DATABASE ""{monitoringPostgreServerSetupData.Database}"" OWNER TO ""{"myContactCenterTicket"}"""
                    Using newSqlCommand As New Npgsql.NpgsqlCommand(update)
                        newSqlCommand.Connection = NewConnection
                        newSqlCommand.ExecuteNonQuery()
                    End Using
                End If
            Catch ex As Exception
                WriteInfo(ex.ToString)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Creates a login role without superuser, database-creation, role-creation or replication
    ''' rights and with no connection limit (-1).
    ''' </summary>
    Private Sub createPostgresUser(user As String, password As String)
        Using NewConnection As New Npgsql.NpgsqlConnection
            Try

                NewConnection.ConnectionString = $"Host=""{monitoringPostgreServerSetupData.Server}"";Username=""{monitoringPostgreServerSetupData.User}"";Password='{monitoringPostgreServerSetupData.Password}'"
                NewConnection.Open()
                If NewConnection.State = ConnectionState.Open Then
                    Dim update As String = $"CREATE USER ""{user}"" WITH LOGIN NOSUPERUSER NOCREATEDB NOCREATEROLE INHERIT NOREPLICATION CONNECTION LIMIT -1 PASSWORD '{password}'"
                    Dim newSqlCommand As New Npgsql.NpgsqlCommand(update)
                    newSqlCommand.Connection = NewConnection
                    newSqlCommand.ExecuteNonQuery()
                End If
            Catch ex As Exception
                WriteInfo(ex.ToString)
            End Try
        End Using
    End Sub

    Private Function GetSQLScripts(FromVersion As VersionNumber) As SortedDictionary(Of VersionNumber, String)
        Try
            Dim ReturnList As New SortedDictionary(Of VersionNumber, String)
            Dim files() As String = Directory.GetFiles(Application.StartupPath & "\Sql")
            For Each file As String In files
                General.WriteInfo("----->  Use SQL Script :  " & file)
                Dim Version As VersionNumber = GetVersionFromFileName(New FileInfo(file))
                If Version > FromVersion OrElse file.ToUpper.Contains("MAINTENANCE") Then
                    General.WriteInfo("----->  SQL Script : " & file & " added to list of files")
                    ' Two files with the same version make Add throw, and the whole method then
                    ' returns Nothing, so no scripts run at all.
                    ReturnList.Add(Version, file)
                    General.WriteInfo("----->  List of files has " & ReturnList.Count & " entries")
                End If
            Next
            Return ReturnList
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Return Nothing
    End Function

    Private Function GetVersionFromFileName(File As FileInfo) As VersionNumber
        Try
            Dim Version As String = File.Name.ToUpper.Replace("SCRIPT", String.Empty).Replace(".SQL", String.Empty)
            Return New VersionNumber(Version)
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Return New VersionNumber("0.0.0.0")
    End Function

    ''' <summary>
    ''' Finds CallIDs that have rows both with and without a GUID, pairs each with a non-null GUID,
    ''' and then writes that GUID onto every row of the call. If a call has two different GUIDs, Add
    ''' throws on the second; reading stops there, but the pairs already collected are still applied
    ''' in the second Try.
    ''' </summary>
    Private Sub CorrectSwyxPickPush()
        Dim GUIDCollections As New Dictionary(Of String, String)
        Try
            Dim MyCon As New SqlConnection(SQLConnectionString(False))
            MyCon.Open()
            If MyCon.State = ConnectionState.Open Then
                Dim TestCmd As New SqlCommand("Select Distinct(CallID) ,GUID from ContactTracking where Not GUID Is null And CallID in (Select Distinct(CallID) from ContactTracking where  GUID Is null)", MyCon)
                General.WriteInfo(TestCmd.CommandText)
                Dim myreader As SqlDataReader = TestCmd.ExecuteReader
                Do While myreader.Read()
                    GUIDCollections.Add(myreader("Callid"), myreader("GUID"))
                Loop
                MyCon.Close()
            End If
            MyCon.Dispose()
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Try
            For Each DataEntry As KeyValuePair(Of String, String) In GUIDCollections
                UpdateGUID(DataEntry.Key, DataEntry.Value)
            Next
        Catch ex As Exception
            WriteInfo(ex.ToString)

        End Try
    End Sub

    ''' <summary>
    ''' Starts from defaults that use the local machine name and overwrites them with each
    ''' ServerConfiguration row, so the last row read wins and an empty table keeps the defaults.
    ''' Exactly one PBXClusterMembers row is then inserted.
    ''' </summary>
    Private Sub SetPBXClusterMember()
        Dim PBXClusterMember As New Struct_PBXClusterMember
        With PBXClusterMember
            .PBXServer = Environment.MachineName
            .PBXStandby = ""
            .PBXUsername = ""
            .PBXPassword = ""
            .PBXType = PbxType.Undefined
            .UseForDialer = True
            .DTMFMode = DTMFMode.InBand
        End With
        Try
            Dim MyCon As New SqlConnection(SQLConnectionString(False))
            MyCon.Open()
            If MyCon.State = ConnectionState.Open Then
                Dim TestCmd As New SqlCommand("Select * from ServerConfiguration", MyCon)
                General.WriteInfo(TestCmd.CommandText)
                Dim myreader As SqlDataReader = TestCmd.ExecuteReader
                Do While myreader.Read()
                    With PBXClusterMember
                        .PBXServer = myreader("IPPBXServer")
                        .PBXStandby = myreader("IPPBXStandByServer")
                        .PBXUsername = myreader("SwyxWareAdmin")
                        .PBXPassword = myreader("SwyxWareAdminPassword")
                        .PBXType = PbxType.Undefined
                        .UseForDialer = True
                        ' A null column is checked first because a DBNull value would not convert
                        ' to Boolean in the If that follows.
                        If Not IsDBNull(myreader("SendDTMFasInband")) Then
                            ' A null SendDTMFasInband keeps the default InBand. True also
                            ' gives InBand, and False switches to RFC2833.
                            If myreader("SendDTMFasInband") Then .DTMFMode = DTMFMode.InBand Else .DTMFMode = DTMFMode.RFC2833
                        End If
                    End With
                Loop
                MyCon.Close()
            End If
            MyCon.Dispose()
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Try
            Using MyCon As New SqlConnection(SQLConnectionString(False))
            MyCon.Open()
            If MyCon.State = ConnectionState.Open Then
                With PBXClusterMember
                    Dim CreateCommand As New SqlCommand()
                    CreateCommand.Connection = MyCon
                    CreateCommand.CommandText = "Insert into PBXClusterMembers (Offset,PBXServer,PBXStandby,PBXUserName,PBXPassword,OEMManufacturerType,UseForDialer) " &
                                                " VALUES (@Offset,@PBXServer,@PBXStandby,@PBXUserName,@PBXPassword,@OEMManufacturerType,@UseForDialer)"
                    CreateCommand.Parameters.Add("@Offset", SqlDbType.BigInt)
                    CreateCommand.Parameters.Add("@PBXServer", SqlDbType.NVarChar)
                    CreateCommand.Parameters.Add("@PBXStandby", SqlDbType.NVarChar)
                    CreateCommand.Parameters.Add("@PBXUserName", SqlDbType.NVarChar)
                    CreateCommand.Parameters.Add("@PBXPassword", SqlDbType.NVarChar)
                    CreateCommand.Parameters.Add("@OEMManufacturerType", SqlDbType.NVarChar)
                    CreateCommand.Parameters.Add("@UseForDialer", SqlDbType.Bit)
                    CreateCommand.Parameters("@Offset").Value = .Offset
                    CreateCommand.Parameters("@PBXServer").Value = .PBXServer
                    CreateCommand.Parameters("@PBXStandby").Value = .PBXStandby
                    CreateCommand.Parameters("@PBXUserName").Value = .PBXUsername
                    CreateCommand.Parameters("@PBXPassword").Value = .PBXPassword
                    CreateCommand.Parameters("@OEMManufacturerType").Value = .PBXType
                    CreateCommand.Parameters("@UseForDialer").Value = .UseForDialer
                    CreateCommand.ExecuteNonQuery()
                End With
            End If
            End Using
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the GUID on every row with the call ID, including the rows that already had it.
    ''' </summary>
    Private Sub UpdateGUID(callID As String, guid As String)
        Try
            Dim MyCon As New SqlConnection(SQLConnectionString(False))
            MyCon.Open()
            If MyCon.State = ConnectionState.Open Then
                Dim TestCmd As New SqlCommand("Update ContactTracking set GUID = @GUID where Callid = @CallID", MyCon)
                TestCmd.Parameters.AddWithValue("@GUID", guid)
                TestCmd.Parameters.AddWithValue("@CallID", callID)
                General.WriteInfo(TestCmd.CommandText)
                TestCmd.ExecuteNonQuery()
                TestCmd.Dispose()
                MyCon.Close()
            End If
            MyCon.Dispose()
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The table name is put straight into the ALTER INDEX statement, and every index on that table
    ''' is disabled; the command has no timeout.
    ''' </summary>
    Private Sub DisableTrackingIndices(tableName As String)
        Try
            Dim SQLCommand As String = String.Empty
            SQLCommand = "ALTER INDEX ALL On " & tableName & " DISABLE"
            General.WriteInfo("Precalculator SQL: " & SQLCommand)
            Using OutputConnection As New SqlConnection(SQLConnectionString(False))

                OutputConnection.Open()
                Dim CreateCommand As New SqlCommand(SQLCommand, OutputConnection)
                CreateCommand.CommandTimeout = 0

                ' derzeit kein multithreading
                CreateCommand.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the primary key indexes of the three tracking tables, each on its own connection
    ''' and in its own Try, so one failed rebuild does not stop the others.
    ''' </summary>
    Private Sub ActivatePrimaryIndices()
        'Pimary Keys zuruck aktivieren 
        Try
            Dim SQLCommand As String = String.Empty
            SQLCommand = "ALTER INDEX PK_AgentTracking On AGENTTRACKING REBUILD"
            General.WriteInfo("Precalculator SQL: " & SQLCommand)
            Using OutputConnection As New SqlConnection(SQLConnectionString(False))

                OutputConnection.Open()
                Dim CreateCommand As New SqlCommand(SQLCommand, OutputConnection)
                CreateCommand.CommandTimeout = 0

                ' derzeit kein multithreading
                CreateCommand.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Try
            Dim SQLCommand As String = String.Empty
            SQLCommand = "ALTER INDEX PK_ReportAgentTracking On ReportAgentTracking REBUILD"
            General.WriteInfo("Precalculator SQL: " & SQLCommand)
            Using OutputConnection As New SqlConnection(SQLConnectionString(False))

                OutputConnection.Open()
                Dim CreateCommand As New SqlCommand(SQLCommand, OutputConnection)
                CreateCommand.CommandTimeout = 0

                ' derzeit kein multithreading
                CreateCommand.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Try
            Dim SQLCommand As String = String.Empty
            SQLCommand = "ALTER INDEX PK_InboundCallTracking On InboundCallTracking REBUILD"
            General.WriteInfo("Precalculator SQL: " & SQLCommand)
            Using OutputConnection As New SqlConnection(SQLConnectionString(False))

                OutputConnection.Open()
                Dim CreateCommand As New SqlCommand(SQLCommand, OutputConnection)
                CreateCommand.CommandTimeout = 0

                ' derzeit kein multithreading
                CreateCommand.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Walks every local group on this machine and adds the account to each group whose name
    ''' contains "SQLServer". When the domain matches the machine name the local account is used;
    ''' any other domain takes the domain path.
    ''' </summary>
    Private Sub AddUserToLocalGroup(Domain As String, Username As String)
        Try
            General.WriteInfo("-----> Add User " & Domain & "\" & Username)
            Dim pc As New PrincipalContext(ContextType.Machine)
            Dim gp As New GroupPrincipal(pc)
            Dim srch As New PrincipalSearcher(gp)

            For Each found As Principal In srch.FindAll
                If found IsNot Nothing Then
                    If found.Name.Contains("SQLServer") Then
                        If Domain.ToUpper = Environment.MachineName.ToUpper Then
                            AddLocalUserToGroup(Username, found.Name)
                        Else
                            AddDomainUserToGroup(Domain, Username, found.Name)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    Private Sub AddLocalUserToGroup(User As String, Group As String)
        Try
            WriteInfo("Add user " & User & " to group " & Group)
            ' The WinNT provider finds the user and the group by name among the computer's
            ' children; the group's Add takes the user's ADsPath, and CommitChanges saves the
            ' change.
            Dim serverdir As New System.DirectoryServices.DirectoryEntry("WinNT://" + Environment.MachineName + ",computer")
            Dim user1 As System.DirectoryServices.DirectoryEntry
            Dim group1 As System.DirectoryServices.DirectoryEntry
            ' Get users and groups
            user1 = serverdir.Children.Find(User)
            group1 = serverdir.Children.Find(Group)
            ' Add user to group
            group1.Invoke("Add", New Object() {user1.Path.ToString})
            group1.CommitChanges()
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the domain user and the local group through the WinNT provider and adds the user by
    ''' its ADsPath; the result is True on success and False after logging any error.
    ''' </summary>
    Function AddDomainUserToGroup(DOMAIN As String, DomainUserName As String, AddToLocalGroup As String) As Boolean
        Try
            Dim localDir As New System.DirectoryServices.DirectoryEntry("WinNT://" + Environment.MachineName + ",computer")
            Dim domainDir As New System.DirectoryServices.DirectoryEntry("WinNT://" + DOMAIN)
            Dim domainUser As System.DirectoryServices.DirectoryEntry = domainDir.Children.Find(DomainUserName, "user")
            Dim localGroup As System.DirectoryServices.DirectoryEntry = localDir.Children.Find(AddToLocalGroup, "group")
            localGroup.Invoke("Add", New Object() {domainUser.Path.ToString})
            Return True
        Catch ex As Exception
            WriteInfo(ex.ToString)
            Return False
        End Try
    End Function

    Function Path() As String
        Try
            Return Application.StartupPath
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Reads the Path value from the server options key on first use or when ReRead is True, and
    ''' caches it in _Path. A missing key or value throws and gives an empty string without updating
    ''' the cache.
    ''' </summary>
    Function ServerPath(Optional ReRead As Boolean = False) As String
        Try
            Dim S As String = _Path
            If _Path = String.Empty Or ReRead = True Then
                Dim OptionsKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("wellevex Limited").OpenSubKey("myContactCenter").OpenSubKey("Server").OpenSubKey("Current").OpenSubKey("Options")
                S = CStr(OptionsKey.GetValue("Path"))
                OptionsKey.Close()
                OptionsKey = Nothing
            End If
            _Path = S
            Return S
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Enter moves focus to the Next button instead of pressing it.
    ''' </summary>
    Private Sub Form1_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            NextButton.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Stops the log writer thread and then ends the process at once.
    ''' </summary>
    Private Sub ServerWizardForm_Closing(sender As Object, e As CancelEventArgs)
        LogWriter.GetLogWriter.StopThread()
        Process.GetCurrentProcess.Kill()
    End Sub

    ''' <summary>
    ''' Closing the form ends the whole process, which also stops any worker tasks still running;
    ''' the log writer thread is stopped first.
    ''' </summary>
    Private Sub ServerWizardForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        LogWriter.GetLogWriter.StopThread()
        Process.GetCurrentProcess.Kill()
    End Sub
End Class
