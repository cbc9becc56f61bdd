' Runs a four-page setup wizard for the "myContactCenter Logger" service and then configures the
' service to run under a chosen account. The greeting, account, file-parameter and finish pages
' are swapped in and out of HostPanel, and the Next and Back handlers use whichever page is
' currently hosted as the wizard's state. The final Next click calls Finish, which grants the
' selected account access to the log folder, the log file, a registry key and the service logon
' right. It then rewrites the service logon with sc and restarts the service. FileHelper supplies
' the log path and the file and folder ACL helpers.
Imports DevExpress.Utils
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.IO
Imports wellevex.Localization
Imports Microsoft.Win32
Imports VellaTo

Public Class Form1


    ''' <summary>
    ''' The pages are created once with the form and reused, so values entered on a page are kept
    ''' when the user moves back and forth.
    ''' </summary>
    Private MyGreeting As New Greeting()
    Private MyUsers As New ADInformation.UserDataControl()
    Private MyFinish As New Finish()
    Private MyFileConfig As New FileParameters()

    ''' <summary>
    ''' These are the button layouts. Finish shows both buttons and relabels Next as "Finish".
    ''' </summary>
    Private Enum BTNStates
        Both
        OnlyBack
        OnlyNext
        Finish
    End Enum

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        Call myCCControls.FormHelper.SetFontFamily()
        VellaTo.LookAndFeel.InitLookAndFeel(Application.StartupPath)
        Me.LookAndFeel.SetSkinStyle("Whiteprint")

        ADInformation.General.Service = "Logger"

        ' Finish writes any exception it catches to this log source.
        EventLogWriter.CreateEventLog(EventLogWriter.LogSources.LoggerWizzardLogSource)

        ' Fügen Sie Ihren Initialisierungscode nach dem Aufruf von InitializeComponent() hinzu.
        InitializeComponent()
        TopMost = True

        ' Check command line
        Try
            ' Each argument overwrites CurrentCulture, so the last one wins. An unrecognised
            ' argument selects the thread's UI culture, no arguments leave the culture unchanged,
            ' and any error here is ignored.
            If (Not My.Application.CommandLineArgs Is Nothing) AndAlso (My.Application.CommandLineArgs.Count > 0) Then
                For Each aCmdLineArgument As String In My.Application.CommandLineArgs
                    Select Case aCmdLineArgument
                        Case "en-US"
                            GeneralFunctions.CurrentCulture = New System.Globalization.CultureInfo("en")
                        Case "de-DE"
                            GeneralFunctions.CurrentCulture = New System.Globalization.CultureInfo("de")
                        Case "fr-FR"
                            GeneralFunctions.CurrentCulture = New System.Globalization.CultureInfo("fr")
                        Case Else
                            GeneralFunctions.CurrentCulture = System.Threading.Thread.CurrentThread.CurrentUICulture
                    End Select
                Next
            End If
        Catch ex As Exception
        End Try

        ' Every navigation step clears HostPanel before adding a page, so it holds exactly one
        ' page.
        HostPanel.Controls.Clear()
        HostPanel.Controls.Add(MyGreeting)
        ShowButtons(BTNStates.OnlyNext)

        Me.Text = Localizer.Localize("Wizard").Replace("%P%", "myContactCenter Logger")
        BTNBack.Text = Localizer.Localize("Back")
        BTNNext.Text = Localizer.Localize("Forward")
        MyGreeting.Dock = DockStyle.Fill
        MyUsers.Dock = DockStyle.Fill
        MyFileConfig.Dock = DockStyle.Fill
        MyFinish.Dock = DockStyle.Fill
        HeaderLBL.Text = Localizer.Localize("Header").Replace("%P%", "myContactCenter Logger")
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        HeaderLBL.Font = New Font("Tahoma", 16)
    End Sub

    ''' <summary>
    ''' The pages are tested from last to first. A page added by one block is therefore never
    ''' matched by a later block in the same click. For example, from Greeting only the final block
    ''' matches, and Users is shown exactly once.
    ''' </summary>
    Private Sub BNTNext_Click(sender As System.Object, e As System.EventArgs) Handles BTNNext.Click
        BTNNext.Focus()
        If HostPanel.Controls.Contains(MyFinish) Then
            Call Finish()
        End If
        If HostPanel.Controls.Contains(MyFileConfig) Then
            ShowButtons(BTNStates.Finish)
            HostPanel.Controls.Clear()
            HostPanel.Controls.Add(MyFinish)

        End If
        If HostPanel.Controls.Contains(MyUsers) Then
            ' If CheckPWD is not True, the account page stays and nothing changes.
            If MyUsers.CheckPWD = True Then
                ShowButtons(BTNStates.Both)
                HostPanel.Controls.Clear()
                HostPanel.Controls.Add(MyFileConfig)
            Else

            End If
            End If
        If HostPanel.Controls.Contains(MyGreeting) Then
            ShowButtons(BTNStates.Both)
            HostPanel.Controls.Clear()
            HostPanel.Controls.Add(MyUsers)
        End If
    End Sub

    ''' <summary>
    ''' Here the pages are tested from first to last for the same reason: the page just shown is
    ''' never tested again in this click.
    ''' </summary>
    Private Sub BTNBack_Click(sender As System.Object, e As System.EventArgs) Handles BTNBack.Click
        If HostPanel.Controls.Contains(MyUsers) Then
            ShowButtons(BTNStates.OnlyNext)
            HostPanel.Controls.Clear()
            HostPanel.Controls.Add(MyGreeting)
        End If
        If HostPanel.Controls.Contains(MyFileConfig) Then
            ShowButtons(BTNStates.Finish)
            HostPanel.Controls.Clear()
            HostPanel.Controls.Add(MyUsers)
            ' ShowButtons resets both captions on every call, so this last call leaves Next
            ' labelled "Forward" with both buttons visible.
            ShowButtons(BTNStates.Both)
        End If
        If HostPanel.Controls.Contains(MyFinish) Then
            HostPanel.Controls.Clear()
            HostPanel.Controls.Add(MyFileConfig)
            ShowButtons(BTNStates.Both)
        End If
    End Sub

    ''' <summary>
    ''' The steps run in sequence, and each Shell call with Wait True blocks until its command
    ''' exits. The first exception skips all remaining steps and is written to the event log, but
    ''' Close still runs. The service is stopped before its account is changed and started again at
    ''' the end.
    ''' </summary>
    Private Sub Finish()
        Try
            MyFinish.StateLBL.Text = Localizer.Localize("ConfigFile") & " " & MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser
            AddPathSecurity(Path(), MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser, FileSystemRights.FullControl, AccessControlType.Allow)
            AddFileSecurity(Path() & "\myContactCenterLog.txt", MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser, FileSystemRights.FullControl, AccessControlType.Allow)

            MyFinish.StateLBL.Text = Localizer.Localize("Stopping") & " myContactCenter Logger"
            Call Shell("net stop " & """" & "myContactCenter Logger" & """", AppWinStyle.Hide, True)

            MyFinish.StateLBL.Text = Localizer.Localize("ConfigPerms") & " " & MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser
            ' A domain of "." selects a local account, so only the bare user name is passed to
            ' LsaUtility.
            If MyUsers.SelectedDomain = "." Then
                MyFinish.StateLBL.Text = "-----> Run LSA As [" & MyUsers.SelectedUser & ", SeServiceLogonRight]"
                LsaUtility.SetRight(MyUsers.SelectedUser, "SeServiceLogonRight")
            Else
                MyFinish.StateLBL.Text = "-----> Run LSA As [" & MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser & ", SeServiceLogonRight]"
                LsaUtility.SetRight(MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser, "SeServiceLogonRight")
            End If

            MyFinish.StateLBL.Text = Localizer.Localize("Configure") & " myContactCenter Logger"
            SetRegPerms()
            ' Account and password go through QuoteArgument, so spaces or quotes stay inside one
            ' argument after the obj= and password= tokens.
            Call Shell("sc config " & """" & "myContactCenter Logger" & """" & " obj= " & QuoteArgument(MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser) & " password= " & QuoteArgument(MyUsers.SelectedPassword), AppWinStyle.Hide, True)

            MyFinish.StateLBL.Text = Localizer.Localize("Starting") & " myContactCenter  Logger"
            Call Shell("net start " & """" & "myContactCenter Logger" & """", AppWinStyle.Hide, True)

        Catch ex As Exception
            EventLogWriter.WriteEventLog(ex.ToString, EventLogWriter.LogSources.LoggerWizzardLogSource)
        End Try

        Close()
    End Sub

    ''' <summary>
    ''' QuoteArgument wraps the value in quotes using the Windows command-line convention.
    ''' Backslashes are literal unless they come before a quote. Nothing becomes an empty quoted
    ''' argument, "".
    ''' </summary>
    Private Function QuoteArgument(ByVal value As String) As String
        If value Is Nothing Then value = ""
        Dim result As New System.Text.StringBuilder("""")
        Dim backslashes As Integer = 0
        For Each ch As Char In value
            ' Backslashes are only counted here. How many are written depends on the next
            ' character.
            If ch = "\"c Then
                backslashes += 1
            Else
                ' Before a quote, the pending backslashes are doubled and one is added to escape
                ' the quote. For a\"b, the one backslash becomes three, giving a\\\"b.
                If ch = """"c Then backslashes = backslashes * 2 + 1
                result.Append("\"c, backslashes)
                result.Append(ch)
                backslashes = 0
            End If
        Next
        result.Append("\"c, backslashes * 2)
        result.Append("""")
        Return result.ToString()
    End Function

    ''' <summary>
    ''' Grants the selected account read and write rights under the Logger registry key. Any failure
    ''' is ignored, and Finish continues.
    ''' </summary>
    Private Sub SetRegPerms()
        Try
            Dim tmpkey As RegistryKey = Nothing
            ' If the key is missing, OpenSubKey returns Nothing and the next call throws. The
            ' catch block swallows that exception.
            tmpkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath & "\Logger\", True)
            Dim RegSecurity As RegistrySecurity = tmpkey.GetAccessControl()
            ' ContainerInherit with InheritOnly makes the rule apply to the subkeys but not to the
            ' Logger key itself.
            RegSecurity.AddAccessRule(New RegistryAccessRule(MyUsers.SelectedDomain & "\" & MyUsers.SelectedUser, RegistryRights.QueryValues Or RegistryRights.SetValue Or RegistryRights.CreateSubKey Or RegistryRights.EnumerateSubKeys Or RegistryRights.Notify Or RegistryRights.ReadPermissions, InheritanceFlags.ContainerInherit, PropagationFlags.InheritOnly, AccessControlType.Allow))
            If Not tmpkey Is Nothing Then
                tmpkey.SetAccessControl(RegSecurity)
            End If
            If tmpkey IsNot Nothing Then tmpkey.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Captions are restored first, so a "Finish" caption from an earlier call never carries over.
    ''' </summary>
    Private Sub ShowButtons(ByVal State As BTNStates)
        BTNNext.Text = Localizer.Localize("Forward")
        BTNBack.Text = Localizer.Localize("Back")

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
            Case BTNStates.Finish
                BTNNext.Visible = True
                BTNBack.Visible = True
                BTNNext.Text = Localizer.Localize("Finish")
        End Select
    End Sub

    ''' <summary>
    ''' Closing the form stops the tracing writer thread and then kills the process, so nothing runs
    ''' after this handler.
    ''' </summary>
    Private Sub Form1_Closed(sender As Object, e As System.EventArgs) Handles Me.Closed
        Global.wellevex.Tracing.LogWriter.GetLogWriter.StopThread()
        Process.GetCurrentProcess.Kill()
    End Sub
End Class

''' <summary>
''' Helpers that locate the log folder and add Allow rules to file and folder ACLs.
''' </summary>
Public Module FileHelper
    Public Function Path() As String
        ' The startup path is the fallback. A missing key makes RegKey Nothing, and the resulting
        ' exception is caught, so this default is returned.
        Dim PathValue As String = Application.StartupPath
        Try
            Dim RegKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath & "\Logger\Current\Options")
            PathValue = CStr(RegKey.GetValue("Path"))
            RegKey.Close()
            RegKey = Nothing
        Catch ex As Exception
            'ignore
        End Try
        Return PathValue
    End Function

    Public Sub AddPathSecurity(ByVal PathName As String, ByVal account As String, ByVal rights As FileSystemRights, ByVal controlType As AccessControlType)
        Try
            ' Reads the current ACL, adds the rule and writes the ACL back, so existing rules are
            ' kept. The rule has no inheritance flags, so it covers the folder itself only. Errors
            ' are swallowed.
            Dim DirSecurity As DirectorySecurity = Directory.GetAccessControl(PathName)
            Dim AccessRule As FileSystemAccessRule = New FileSystemAccessRule(account, rights, controlType)
            DirSecurity.AddAccessRule(AccessRule)
            Directory.SetAccessControl(PathName, DirSecurity)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub AddFileSecurity(ByVal fileName As String, ByVal account As String, ByVal rights As FileSystemRights, ByVal controlType As AccessControlType)
        Try
            ' This works the same way as AddPathSecurity but for a single file. A missing file or
            ' a failed write is silently ignored.
            Dim FileSecurity As FileSecurity = File.GetAccessControl(fileName)
            Dim AccessRule As FileSystemAccessRule = New FileSystemAccessRule(account, rights, controlType)
            FileSecurity.AddAccessRule(AccessRule)
            File.SetAccessControl(fileName, FileSecurity)
        Catch ex As Exception

        End Try
    End Sub
End Module
