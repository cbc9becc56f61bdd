' Dialog that creates a local Windows account from a name and a password typed twice. Create
' checks that the two password boxes match. AddLocalUser then saves the account through
' AccountManagement and grants it the service logon right. If saving throws, AddGuestAccount
' repeats the work through the WinNT directory provider. On success the name, the machine name and
' the password go into the public fields and the dialog closes with OK. A failed attempt clears
' the inputs and leaves the dialog open.
Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement

Public Class NewUser
    Public User As String
    Public Domain As String
    Public Password As String
    ''' <summary>
    ''' Set only by AddGuestAccount after both its commit and its right grant finish. AddLocalUser
    ''' reads it to learn whether the fallback worked.
    ''' </summary>
    Private guestAccountAdded As Boolean

    Private Sub Password_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Try
            WriteInfo("-----> Password Shown")

            LBLNewUser.Text = wellevex.Localization.Localizer.Localize("BTNNew")
            BTNCancel.Text = wellevex.Localization.Localizer.Localize("Cancel")
            BTNCreate.Text = wellevex.Localization.Localizer.Localize("Save")

            LBLUserName.Text = wellevex.Localization.Localizer.Localize("UserName")
            LBLPassword.Text = wellevex.Localization.Localizer.Localize("Password")

            LBLPassword1.Text = wellevex.Localization.Localizer.Localize("Password")
            Me.Text = wellevex.Localization.Localizer.Localize("NewUser")

        Catch ex As Exception
            WriteInfo(ex.ToString())
        End Try
    End Sub

    Private Sub BTNCreate_Click(sender As Object, e As EventArgs) Handles BTNCreate.Click

        Try
            WriteInfo("-----> Create clicked")

            If PasswordTXT.Text = (Password2TXT.Text) Then
                ' Assigned before the attempt, so Password keeps the typed value even when
                ' creation fails, while User stays unset.
                Password = PasswordTXT.Text

                If AddLocalUser(UserTXT.Text, PasswordTXT.Text, "Service Account") Then
                    User = UserTXT.Text
                    ' The account is created on this machine, so the computer name serves as its
                    ' domain.
                    Domain = Environment.MachineName
                    Password = PasswordTXT.Text
                    DialogResult = DialogResult.OK
                    Close()
                Else
                    PasswordTXT.Text = ""
                    Password2TXT.Text = ""
                    UserTXT.Text = ""
                End If
            Else
                ' A mismatch only colours both boxes. No account call is made and the typed text
                ' is kept.
                PasswordTXT.BackColor = Color.Coral
                Password2TXT.BackColor = Color.Coral
            End If
        Catch ex As Exception
            WriteInfo(ex.ToString())
        End Try

    End Sub

    Private Function AddLocalUser(ByVal Username As String, ByVal Password As String, ByVal Description As String) As Boolean
        Dim saved As Boolean = False
        Try
            WriteInfo("-----> Add Local user " & Username)

            ' The Machine context targets the local account store, not a domain.
            Using ctx As New PrincipalContext(ContextType.Machine)
            Using userPrincipal As New UserPrincipal(ctx)

            With userPrincipal
                ' user logon name
                .Name = Username
                .SamAccountName = Username

                ' user display name
                .DisplayName = Username

                ' password never expires
                .PasswordNeverExpires = True

                ' cannot change password
                .UserCannotChangePassword = True

                ' set the password
                .SetPassword(Password)

                ' set user description
                .Description = Description

                ' Commit changes to Directory Store
                .Save()
                saved = True
            End With
            End Using
            End Using

            ' This runs after the principal objects are disposed. If it throws, saved is already
            ' True, so no fallback is tried and the function returns False even though the account
            ' exists.
            LsaUtility.SetRight(Username, "SeServiceLogonRight")

            Return True

        Catch ex As Exception
            WriteInfo(ex.ToString())
            ' If the AccountManagement path throws before the account is saved, the WinNT provider
            ' retries with the same settings. The function returns True only if that retry succeeds.
            If Not saved Then
                ' Cleared first so that a success from an earlier fallback on this form cannot be
                ' mistaken for this one.
                guestAccountAdded = False
                AddGuestAccount(Username, Password, Description)
                If guestAccountAdded Then Return True
            End If
        End Try
        Return False

    End Function
    Sub AddGuestAccount(ByVal Username As String, ByVal Password As String, ByVal Description As String)
        Try
            WriteInfo("-----> Add Guest Account " & Username)

            Using dirEntry As New System.DirectoryServices.DirectoryEntry("WinNT://" & Environment.MachineName & ",computer")
            Using user As DirectoryEntry = dirEntry.Children.Add(Username, "user")

            user.Invoke("SetPassword", New Object() {Password})
            user.Invoke("Put", New Object() {"Description", Description})
            ' The two flag bits are OR'd into one value, 65536 Or 64 = 65600, and written as the
            ' account's UserFlags.
            user.Invoke("Put", New Object() {"UserFlags", 65536 Or 64})
            user.CommitChanges()
            End Using
            End Using

            ' If this grant throws, the committed account remains but guestAccountAdded stays
            ' False, so the caller reports failure.
            LsaUtility.SetRight(Username, "SeServiceLogonRight")
            guestAccountAdded = True

        Catch ex As Exception
            WriteInfo(ex.ToString())
        End Try
    End Sub
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        WriteInfo("-----> Close clicked")
        Close()
    End Sub

End Class
