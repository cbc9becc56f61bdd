' Dialog that asks for a destination, which is validated as an email address or accepted as typed
' for a phone number. Each edit runs validation again, which tints the box and enables OK only for
' a valid value; Target then returns the text only while OK is enabled.
Imports MimeKit

Imports wellevex.Localization
Imports wellevex.EMail

Public Class TargetForm : Inherits DevExpress.XtraEditors.XtraForm


    ReadOnly Property Target As String
        Get
            If TargetEB.EditValue IsNot Nothing Then
                If BTNOK.Enabled Then Return TargetEB.EditValue Else Return String.Empty
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Private _isEmailFormat As Boolean
    Public GUID As String = String.Empty


    Public Sub New(ByVal IsEMailFormat As Boolean)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        TargetLBL.Text = Localizer.Localize("Destination")

        _isEmailFormat = IsEMailFormat
        ' Validation runs once here so OK starts in the right state, and it must come after the
        ' mode flag is stored.
        TargetEB_EditValueChanged(TargetEB, EventArgs.Empty)

        If IsEMailFormat Then
            Text = Localizer.Localize("EMail")
        Else
            Text = Localizer.Localize("PhoneNumber")
        End If

        BTNOK.Text = Localizer.Localize(BTNOK)
        BTNCancel.Text = Localizer.Localize(BTNCancel)
    End Sub

    Private Sub TargetEB_EditValueChanged(sender As Object, e As EventArgs) Handles TargetEB.EditValueChanged
        Try
            If _isEmailFormat Then
                ' Only the first mailbox in the text is checked; an exception from parsing or from
                ' the syntax check ends in the Catch, with the same result as invalid syntax.
                Dim Target As MailboxAddress = CStr(TargetEB.EditValue).GetFirstMailboxAddress

                If Target.HasAddressWithCorrectSyntax Then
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
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
