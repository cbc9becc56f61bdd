' Runs a wizard that sets the account under which the myContactCenter Dispatcher Windows service
' runs. The constructor reads command-line culture and caption options, then shows the first of
' three reused page controls in HostPanel. The Next and Back handlers find the current page by
' checking which control HostPanel holds, then swap it. On the last page, Next calls Finish, which
' stops the service, grants rights, sets the logon account, writes registry defaults and restarts
' the service. Closing the form ends the process.
Imports DevExpress.Utils

Public Class Form1

    '1 = BackOnly
    Private Enum BTNStates
        Both
        OnlyBack
        OnlyNext
        Finish
    End Enum

#Region "fields"

    ''' <summary>
    ''' The three pages are built once and reused, so anything entered on a page stays there when
    ''' the user moves back and forth.
    ''' </summary>
    Private MyGreeting As New Greeting
    Private MyUsers As New ADInformation.UserDataControl
    Private MyFinish As New Finish

#End Region

    Public Sub New()
        ' Holds the last unrecognized argument, in upper case, for use as the window title. For
        ' example, the arguments "de-DE mywiz" reset the culture to the UI culture and give the
        ' title "MYWIZARD", since each argument overwrites the culture.
        Dim argumentCaption As String = Nothing
        Try
            myCCControls.FormHelper.SetFontFamily()
            VellaTo.LookAndFeel.InitLookAndFeel(Application.StartupPath)
            LookAndFeel.SetSkinStyle("Whiteprint")

            If My.Application.CommandLineArgs IsNot Nothing AndAlso My.Application.CommandLineArgs.Count > 0 Then
                For Each argument As String In My.Application.CommandLineArgs
                    Select Case argument
                        Case "en-US"
                            VellaTo.GeneralFunctions.CurrentCulture = New System.Globalization.CultureInfo("en")
                        Case "de-DE"
                            VellaTo.GeneralFunctions.CurrentCulture = New System.Globalization.CultureInfo("de")
                        Case "fr-FR"
                            VellaTo.GeneralFunctions.CurrentCulture = New System.Globalization.CultureInfo("fr")
                        ' Any argument that is not one of the three culture names counts as a
                        ' caption.
                        Case Else
                            argumentCaption = argument.ToUpper
                            'reset to System-Language
                            VellaTo.GeneralFunctions.CurrentCulture = System.Threading.Thread.CurrentThread.CurrentUICulture
                    End Select
                Next
            End If
        Catch ex As Exception

        End Try


        ADInformation.General.Service = "Dispatcher"
        InitializeComponent()
        HeaderLBL.Font = New System.Drawing.Font("Tahoma", 16)

        Me.TopMost = True

        ' HostPanel holds exactly one page at a time, and the navigation handlers depend on this
        ' when they test Contains.
        HostPanel.Controls.Clear()
        HostPanel.Controls.Add(MyGreeting)
        ShowButtons(BTNStates.OnlyNext)

        Me.Text = wellevex.Localization.Localizer.Localize("Wizard").Replace("%P%", "myContactCenter Dispatcher")
        ' A caption argument replaces the localized title.
        If argumentCaption IsNot Nothing Then Me.Text = argumentCaption
        BTNBack.Text = wellevex.Localization.Localizer.Localize("Back")
        BTNNext.Text = wellevex.Localization.Localizer.Localize("Forward")

        MyGreeting.Dock = DockStyle.Fill
        MyUsers.Dock = DockStyle.Fill
        MyFinish.Dock = DockStyle.Fill

        HeaderLBL.Text = wellevex.Localization.Localizer.Localize("Header").Replace("%P%", "myContactCenter Dispatcher")

        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

#Region " Next"
    ''' <summary>
    ''' Each branch swaps the page and then exits, so one click moves forward by exactly one page.
    ''' On the Finish page, Finish closes the form.
    ''' </summary>
    Private Sub BNTNext_Click(sender As Object, e As EventArgs) Handles BTNNext.Click
        BTNNext.Focus()

        If HostPanel.Controls.Contains(MyFinish) Then
            Me.Finish()
        End If

        If HostPanel.Controls.Contains(MyUsers) Then
            ' When CheckPWD fails, the user stays on the account page.
            If MyUsers.CheckPWD Then
                ShowButtons(BTNStates.Finish)
                HostPanel.Controls.Clear()
                HostPanel.Controls.Add(MyFinish)
            Else
                Exit Sub
            End If
            Exit Sub
        End If

        If HostPanel.Controls.Contains(MyGreeting) Then
            ShowButtons(BTNStates.Both)
            HostPanel.Controls.Clear()
            HostPanel.Controls.Add(MyUsers)
            Exit Sub
        End If

    End Sub

#End Region

#Region "Back"

    ''' <summary>
    ''' Moves back one page and sets the buttons for that page. On the Greeting page, Back is
    ''' hidden, so it does nothing there.
    ''' </summary>
    Private Sub BTNBack_Click(sender As Object, e As EventArgs) Handles BTNBack.Click
        If HostPanel.Controls.Contains(MyUsers) Then
            ShowButtons(BTNStates.OnlyNext)
            HostPanel.Controls.Clear()
            HostPanel.Controls.Add(MyGreeting)
            Exit Sub
        End If
        If HostPanel.Controls.Contains(MyFinish) Then
            HostPanel.Controls.Clear()
            HostPanel.Controls.Add(MyUsers)
            ShowButtons(BTNStates.Both)
            Exit Sub
        End If

    End Sub
#End Region

    ''' <summary>
    ''' The steps run in a fixed order. Shell is called with Wait set to True, so the service is
    ''' stopped before it is reconfigured, and it is restarted only after the rights, ACL and
    ''' registry values are in place. StateLBL is updated before each step.
    ''' </summary>
    Private Sub Finish()
        MyFinish.StateLBL.Text = wellevex.Localization.Localizer.Localize("Stopping") & " myContactCenter Dispatcher"
        Call Shell("net stop ""myContactCenter Dispatcher""", AppWinStyle.Hide, True)

        MyFinish.StateLBL.Text = wellevex.Localization.Localizer.Localize("Configure") & " service permissions for user " & MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser

        If MyUsers.SelectedDomain = "." Then
            MyFinish.StateLBL.Text = "-----> Run LSA As [" & MyUsers.SelectedUser & ", SeServiceLogonRight]"
            LsaUtility.SetRight(MyUsers.SelectedUser, "SeServiceLogonRight")
        Else
            MyFinish.StateLBL.Text = "-----> Run LSA As [" & MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser & ", SeServiceLogonRight]"
            LsaUtility.SetRight(MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser, "SeServiceLogonRight")
        End If

        MyFinish.StateLBL.Text = wellevex.Localization.Localizer.Localize("Configure") & " myContactCenter Dispatcher"
        ' Both the account and the password are passed through QuoteArgument, so spaces and quote
        ' characters reach sc.exe intact.
        Call Shell("sc config ""myContactCenter Dispatcher"" obj= " & QuoteArgument(MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser) & " password= " & QuoteArgument(MyUsers.SelectedPassword), AppWinStyle.Hide, True)

        MyFinish.StateLBL.Text = wellevex.Localization.Localizer.Localize("Starting") & " myContactCenter Dispatcher"
        ' Gives the service account full control of the vendor folder under CommonApplicationData.
        Call AddDirectorySecurity(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\wellevex Limited" & "", MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser)

        VellaTo.EventLogWriter.CreateEventLog(VellaTo.EventLogWriter.LogSources.Server)
        VellaTo.EventLogWriter.CreateEventLog(VellaTo.EventLogWriter.LogSources.Client)

        Dim KEY As Microsoft.Win32.RegistryKey = Nothing

        Try
            ' The key is opened writable and created if it is missing. SkipSubstituteNumberCheck
            ' is set to 0 only when absent, so an existing value is never changed.
            KEY = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Swyx\IpPbxSrv\CurrentVersion\Options", True)
            If KEY Is Nothing Then
                KEY = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Swyx\IpPbxSrv\CurrentVersion\Options", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
                KEY.SetValue("SkipSubstituteNumberCheck", 0)
            Else
                If KEY.GetValue("SkipSubstituteNumberCheck") Is Nothing Then
                    KEY.SetValue("SkipSubstituteNumberCheck", 0)
                End If
            End If
            KEY.Close()
        Catch ex As Exception

        End Try
        ' Also closes the key when an exception skipped the Close inside the Try.
        If KEY IsNot Nothing Then KEY.Close()
        KEY = Nothing
        Try
            ' Same default as above, under the second vendor's registry path.
            KEY = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\T-Com\IpPbxSrv\CurrentVersion\Options", True)
            If KEY Is Nothing Then
                KEY = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\T-Com\IpPbxSrv\CurrentVersion\Options", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
                KEY.SetValue("SkipSubstituteNumberCheck", 0)
            Else
                If KEY.GetValue("SkipSubstituteNumberCheck") Is Nothing Then
                    KEY.SetValue("SkipSubstituteNumberCheck", 0)
                End If
            End If
            KEY.Close()
        Catch ex As Exception

        End Try
        If KEY IsNot Nothing Then KEY.Close()


        Call Shell("net start ""myContactCenter Dispatcher""", AppWinStyle.Hide, True)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Wraps a value in quotes following the Windows command-line parsing convention. Backslashes
    ''' are doubled only when they come before a quote, and one extra backslash escapes the quote
    ''' itself. For example, a\"b becomes "a\\\"b", C:\dir\ becomes "C:\dir\\", and Nothing becomes
    ''' "".
    ''' </summary>
    Private Shared Function QuoteArgument(ByVal value As String) As String
        If value Is Nothing Then value = ""
        Dim result As New System.Text.StringBuilder("""")
        Dim backslashes As Integer = 0
        For Each ch As Char In value
            If ch = "\"c Then
                backslashes += 1
            Else
                If ch = """"c Then
                    ' Doubles the pending backslashes and adds one more, so the quote is read as a
                    ' literal character.
                    result.Append("\"c, backslashes * 2 + 1)
                Else
                    result.Append("\"c, backslashes)
                End If
                result.Append(ch)
                backslashes = 0
            End If
        Next
        ' Trailing backslashes are doubled so that they do not escape the closing quote.
        result.Append("\"c, backslashes * 2)
        result.Append(""""c)
        Return result.ToString()
    End Function

    Sub AddDirectorySecurity(ByVal DirectoryName As String, ByVal account As String)
        ' Where ACLs can't be had (off Windows) the failure is logged and Finish goes on, as in the
        ' server wizard.
        Try
        Dim dSecurity As System.Security.AccessControl.DirectorySecurity = System.IO.Directory.GetAccessControl(DirectoryName)

        ' ContainerInherit together with ObjectInherit and no propagation flags applies the rule
        ' to the folder, its subfolders and its files.
        Dim accessRule As New System.Security.AccessControl.FileSystemAccessRule( _
                account, _
                System.Security.AccessControl.FileSystemRights.FullControl, _
                Security.AccessControl.InheritanceFlags.ContainerInherit Or _
                        Security.AccessControl.InheritanceFlags.ObjectInherit, _
                Security.AccessControl.PropagationFlags.None, _
                Security.AccessControl.AccessControlType.Allow)

        ' AddAccessRule merges this rule with the ACEs already on the folder instead of replacing
        ' them.
        dSecurity.AddAccessRule(accessRule)
            System.IO.Directory.SetAccessControl(DirectoryName, dSecurity)
        Catch ex As Exception
            ADInformation.General.WriteInfo(ex.ToString)
        End Try

    End Sub

    'Use the DirectorySecurity object to remove previously existing access control.
    Sub RemoveFileSecurity(ByVal DirectoryName As String, ByVal account As String, ByVal rights As Security.AccessControl.FileSystemRights, ByVal controlType As Security.AccessControl.AccessControlType)

        ' Get a DirectorySecurity object that represents the current security settings.
        Dim dSecurity As System.Security.AccessControl.DirectorySecurity = System.IO.Directory.GetAccessControl(DirectoryName)

        ' Remove all of the access control rights that have been previously established on account.
        dSecurity.RemoveAccessRule(New System.Security.AccessControl.FileSystemAccessRule(account, rights, controlType))

        ' Set the new access settings.
        System.IO.Directory.SetAccessControl(DirectoryName, dSecurity)

    End Sub

#Region "Button-Helpers"
    ''' <summary>
    ''' The button texts are reset on every call, so leaving the Finish page changes "Finish" back
    ''' to "Forward".
    ''' </summary>
    Private Sub ShowButtons(State As BTNStates)
        BTNNext.Text = wellevex.Localization.Localizer.Localize("Forward")
        BTNBack.Text = wellevex.Localization.Localizer.Localize("Back")

        Select Case State
            Case BTNStates.Both
                BTNNext.Visible = True
                BTNBack.Visible = True
            Case BTNStates.OnlyBack
                BTNNext.Visible = False
                BTNBack.Visible = True
            Case BTNStates.OnlyNext
                BTNNext.Visible = True
                BTNBack.Visible = False
            ' Both buttons stay visible, and Next is relabeled, because BNTNext_Click runs Finish
            ' when this page is shown.
            Case BTNStates.Finish
                BTNNext.Visible = True
                BTNBack.Visible = True
                BTNNext.Text = wellevex.Localization.Localizer.Localize("Finish")
        End Select
    End Sub

    ''' <summary>
    ''' The log writer thread is asked to stop first. Kill then ends the process at once, together
    ''' with any threads still running.
    ''' </summary>
    Private Sub Form1_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        wellevex.Tracing.LogWriter.GetLogWriter.StopThread()

        Process.GetCurrentProcess.Kill()

    End Sub

#End Region

End Class
