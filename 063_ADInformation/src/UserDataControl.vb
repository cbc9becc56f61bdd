' Keeps the domain, user name and password that this control passes to credential checking. Values
' come from three places: the search dialog, the new-user dialog, or text typed into the user box,
' which GetUserData splits into domain and user. On load the user box is filled with the service
' account and parsed at once. CheckPWD validates the stored values and marks the password box on
' failure.
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports DevExpress.LookAndFeel

Public Class UserDataControl

    Private _SelectedDomain As String
    Private _SelectedUser As String
    Private _SelectedPassword As String

    ''' <summary>
    ''' Each read of these properties writes a log line; the password is always logged masked.
    ''' </summary>
    Public ReadOnly Property SelectedDomain As String
        Get
            General.WriteInfo("-----> Selected Domain is " & _SelectedDomain)
            Return _SelectedDomain
        End Get
    End Property

    Public ReadOnly Property SelectedUser As String
        Get
            General.WriteInfo("-----> Selected User is " & _SelectedUser)
            Return _SelectedUser
        End Get
    End Property

    Public ReadOnly Property SelectedPassword As String
        Get
            General.WriteInfo("-----> Selected Password is ******")
            Return _SelectedPassword
        End Get
    End Property


    Private MyBackColor As Color

    Public ListBackColor As Color

    Private UserSelect As UserSelector


    Sub New()

        myCCControls.FormHelper.SetFontFamily()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        UserSelectLBL.Font = New Font("Tahoma", 14)

    End Sub


    ''' <summary>
    ''' The search dialog sets only the domain and user. Any stored password is kept as it was.
    ''' </summary>
    Private Sub UserSelectTXT_Click(sender As Object, e As EventArgs) Handles BTNSearch.Click
        Try
            UserSelect = New UserSelector
            UserSelect.LookAndFeel.SetSkinStyle(Me.LookAndFeel.ActiveSkinName)
            UserSelect.ShowDialog()
            If Not String.IsNullOrEmpty(UserSelect.SelectedUser) Then
                UserTXT.Text = UserSelect.SelectedDomain & "\" & UserSelect.SelectedUser
                _SelectedDomain = UserSelect.SelectedDomain
                _SelectedUser = UserSelect.SelectedUser
            End If
            UserSelect.Dispose()


        Catch ex As Exception
            General.WriteInfo(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' This reads the stored fields, not the text boxes. The password is only stored when focus
    ''' leaves its box or the new-user dialog returns OK. On an exception the error is logged, False
    ''' is returned and the box colour is left unchanged.
    ''' </summary>
    Public Function CheckPWD() As Boolean
        Try
            If Data.ValidateCredential(SelectedUser, SelectedPassword, SelectedDomain) Then
                PasswordTXT.BackColor = MyBackColor
                Return true
            Else

                ' A failed check turns the password box coral; a later success sets it back to
                ' MyBackColor.
                PasswordTXT.BackColor = Color.Coral
                return False
            End If
        Catch ex As Exception
            General.WriteInfo(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' This handler is wired to Load, so the culture and the translated texts are applied before
    ''' the control is first drawn.
    ''' </summary>
    Private Sub UserData_Shown(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Threading.Thread.CurrentThread.CurrentUICulture = VellaTo.GeneralFunctions.CurrentCulture
            Threading.Thread.CurrentThread.CurrentCulture = VellaTo.GeneralFunctions.CurrentCulture
            Text = wellevex.Localization.Localizer.Localize("SelectUser")

            UserSelectLBL.Text = wellevex.Localization.Localizer.Localize("SelectUser")
            UserNameLBL.Text = wellevex.Localization.Localizer.Localize(UserNameLBL)
            PasswordLBL.Text = wellevex.Localization.Localizer.Localize(PasswordLBL)
            BTNNew.Text = wellevex.Localization.Localizer.Localize("BTNNew")
            BTNSearch.Text = wellevex.Localization.Localizer.Localize("BTNSearch")


            ' This box is parsed right away, so the domain and user fields match the prefilled
            ' account even if the user never edits it.
            UserTXT.EditValue = General.SeriveAccount()
            GetUserData()

        Catch ex As Exception
            General.WriteInfo(ex.ToString)
        End Try
    End Sub

    Private Sub BTNNew_Click(sender As Object, e As EventArgs) Handles BTNNew.Click
        Try
            Dim UserNEw As NewUser = New NewUser
            UserNEw.LookAndFeel.SetSkinStyle(Me.LookAndFeel.ActiveSkinName)
            UserNEw.TopMost = True
            UserNEw.BringToFront()
            Dim Result = UserNEw.ShowDialog
            ' Only a result of OK copies the new account into the boxes and all three fields. A
            ' cancelled dialog leaves everything as it was.
            If Result = DialogResult.OK Then
                UserTXT.Text = UserNEw.Domain & "\" & UserNEw.User
                PasswordTXT.Text = UserNEw.Password
                _SelectedPassword = UserNEw.Password
                _SelectedDomain = UserNEw.Domain
                _SelectedUser = UserNEw.User
            End If
            UserNEw.Dispose()

        Catch ex As Exception
            General.WriteInfo(ex.ToString)
        End Try
    End Sub


    Private Sub PasswordTXT_Leave(sender As Object, e As EventArgs) Handles PasswordTXT.Leave
        Try
            _SelectedPassword = PasswordTXT.Text
        Catch ex As Exception
            General.WriteInfo(ex.ToString)
        End Try
    End Sub

    Private Sub UserTXT_Leave(sender As Object, e As EventArgs) Handles UserTXT.Leave

        GetUserData()
    End Sub

    Private Sub GetUserData()
        Try
            ' A value like "alice@corp" gives user "alice" and domain "corp".
            If UserTXT.Text.Contains("@") Then
                Dim UserInfo = UserTXT.Text.Split("@")
                If UserInfo.Count = 2 Then
                    _SelectedDomain = UserInfo(1)
                    _SelectedUser = UserInfo(0)
                ElseIf UserInfo.Count = 1 Then
                    _SelectedDomain = String.Empty
                    _SelectedUser = UserInfo(0)
                End If
            Else
                ' A value like "CORP\alice" gives domain "CORP" and user "alice". A plain "alice"
                ' gives an empty domain. A value like "a\b\c" splits into three parts, which
                ' matches neither branch, so the earlier domain and user are kept.
                Dim UserInfo = UserTXT.Text.Split("\")
                If UserInfo.Count = 2 Then
                    _SelectedDomain = UserInfo(0)
                    _SelectedUser = UserInfo(1)
                ElseIf UserInfo.Count = 1 Then
                    _SelectedDomain = String.Empty
                    _SelectedUser = UserInfo(0)
                End If
            End If

        Catch ex As Exception
            General.WriteInfo(ex.ToString)
        End Try

    End Sub

End Class
