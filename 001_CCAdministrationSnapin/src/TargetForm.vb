' Collects a destination string in a dialog, optionally requiring it to be a syntactically valid
' email address. Validation runs on every edit and once at construction, keeping the OK button
' enabled only for acceptable input. Target then reports the text only while OK is enabled.
Imports wellevex.Localization
Imports wellevex.EMail

Public Class TargetForm
    Private mIsEmailFormat As Boolean = False
    ReadOnly Property Target As String
        Get
            ' A null value or a disabled OK button both yield String.Empty, so callers never
            ' receive rejected input.
            If Not TargetEB.EditValue Is Nothing Then
                If BTNOK.Enabled Then
                    Return CStr(TargetEB.EditValue)
                Else
                    Return String.Empty
                End If
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Public Sub New(ByVal IsEMailFormat As Boolean)
        InitializeComponent()
        Me.TargetLBL.Text = Localizer.Localize("Destination")
        Me.mIsEmailFormat = IsEMailFormat
        ' This must follow the flag assignment, because the handler reads mIsEmailFormat to set
        ' the initial button state.
        TargetEB_EditValueChanged(TargetEB, EventArgs.Empty)
        Me.BTNOK.Text = Localizer.Localize("OK")
        Me.BTNCancel.Text = Localizer.Localize("Cancel")
    End Sub

    Private Sub TargetEB_EditValueChanged(sender As Object, e As EventArgs) Handles TargetEB.EditValueChanged
        Try
            If mIsEmailFormat Then
                If New MimeKit.MailboxAddress("", CStr(TargetEB.EditValue)).HasAddressWithCorrectSyntax() Then
                    TargetEB.ResetBackColor()
                    BTNOK.Enabled = True
                Else
                    TargetEB.BackColor = Color.Coral
                    BTNOK.Enabled = False
                End If
            Else
                TargetEB.ResetBackColor()
                BTNOK.Enabled = True
            End If
        Catch ex As Exception
            TargetEB.BackColor = Color.Coral
            BTNOK.Enabled = False
        End Try
    End Sub

    Private Sub BTNOK_Click(sender As Object, e As EventArgs) Handles BTNOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
