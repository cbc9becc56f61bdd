' Login dialog that collects a server name and credentials, or uses the current Windows account
' instead. When the form is shown, it restores the Windows-login checkbox from user settings.
' Ticking or clearing the box then locks or unlocks the user-name field and fills or clears it. On
' every close the checkbox state is saved back to settings. Callers read ServerName,
' UseWindowsLogin, AdminName, DomainName and Password after the dialog closes.
Imports CCAdministrationShared
Imports wellevex.Localization
Imports VellaTo

Public Class Login
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Member"
    Private WithEvents Server As wellevex.AdminAPI
#End Region

#Region "Button Events"
    ''' <summary>
    ''' Closes LoginDialog
    ''' </summary>
    Private Sub BTNOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNOK.Click
        ' Only closes without setting DialogResult, so callers tell the outcome apart by the
        ' property values; closing still raises FormClosing, which saves the checkbox.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancel LoginDialog
    ''' </summary>
    Private Sub BTNCANCEL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        ' Clearing the text boxes makes Password read empty after a cancel, but AdminName still
        ' returns the Windows user name while the checkbox is ticked, because it ignores the text
        ' box then.
        Try
            UserNameValue.Text = ""
            PasswordValue.Text = ""
            Me.Close()
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Form Events"
    ''' <summary>
    ''' Loads all values into the objects on the Dialog
    ''' </summary>
    Private Sub Login_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Try
            ' Assigning Checked raises CheckedChanged only when the value actually changes, so
            ' both field states are set here explicitly as well.
            WindowsLoginCheckEdit.Checked = My.Settings.WindowsLoginChecked
            If WindowsLoginCheckEdit.Checked = False Then
                UserNameValue.Focus()
                UserNameValue.Enabled = True
            Else
                UserNameValue.Enabled = False
                ' With domain CORP and account admin this shows "CORP\admin", because AdminName
                ' returns Environment.UserName while the box is ticked.
                UserNameValue.Text = DomainName & "\" & AdminName
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Kontruktur for Login form
    ''' </summary>
    ''' <param name="server">Admin API of the server</param>
    Sub New(ByVal server As wellevex.AdminAPI)
        ' Any failure here is only logged, so the form can still open with some captions
        ' unlocalized.
        Try
            ' Dieser Aufruf ist für den Designer erforderlich.
            Me.Server = server
            InitializeComponent()

            ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
            Me.Text = Localizer.Localize("LogonInfo")
            Me.NameLBL.Text = Localizer.Localize(NameLBL)
            Me.PasswordLBL.Text = Localizer.Localize(PasswordLBL)
            Me.BTNOK.Text = Localizer.Localize("OK")
            Me.BTNCancel.Text = Localizer.Localize("Cancel")
            Me.WindowsLoginCheckEdit.Text = Localizer.Localize("UseWindowsAccount")
            Me.TopMost = True
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Public Property ServerName() As String
        Get
            Return Me.ServerNameEdit.Text
        End Get
        Set(ByVal value As String)
            ' The setter marshals onto the UI thread so it can be called from another thread; the
            ' getter reads the control directly and expects the UI thread.
            Me.InvokeIfRequired(Sub()
                                    Me.ServerNameEdit.Text = value
                                End Sub)
        End Set
    End Property

    Public ReadOnly Property UseWindowsLogin() As Boolean
        Get
            Return WindowsLoginCheckEdit.Checked
        End Get
    End Property

    Public ReadOnly Property AdminName() As String
        Get
            If WindowsLoginCheckEdit.Checked = True Then
                Return System.Environment.UserName
            Else
                Return UserNameValue.Text
            End If
        End Get
    End Property

    Public ReadOnly Property DomainName() As String
        Get
            Return System.Environment.UserDomainName
        End Get
    End Property

    Public ReadOnly Property Password() As String
        Get
            Return PasswordValue.Text
        End Get
    End Property

    Private Sub WindowsLoginCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles WindowsLoginCheckEdit.CheckedChanged
        ' The field is locked while Windows login is used, so the shown name always matches the
        ' current account.
        UserNameValue.Enabled = Not WindowsLoginCheckEdit.Checked
        If WindowsLoginCheckEdit.Checked Then
            UserNameValue.Text = DomainName & "\" & AdminName
        Else
            UserNameValue.Text = String.Empty
        End If
    End Sub

    Private Sub Login_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, Cancel included, so the next Shown restores whatever state the box
        ' had last.
        My.Settings.WindowsLoginChecked = WindowsLoginCheckEdit.Checked
        My.Settings.Save()
    End Sub
#End Region

End Class
