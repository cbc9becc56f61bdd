''' <summary>
''' Dialog that asks for mail recipients, enabling OK only while the typed address list checks out,
''' and exposes the raw text afterward.
''' </summary>
Public Class RecipientForm

    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()
        ' This runs after InitializeComponent, because the controls must exist before their
        ' captions can be localized.
        RecipientLBL.Text = wellevex.Localization.Localizer.Localize("GiveRecipient")
        BTNOK.Text = wellevex.Localization.Localizer.Localize(BTNOK)
        BTNCancel.Text = wellevex.Localization.Localizer.Localize(BTNCancel)

    End Sub

    Private Sub BTNOK_Click(sender As Object, e As EventArgs) Handles BTNOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' Cancel reports Abort rather than Cancel, so callers must test for Abort.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub

    Private Sub RecipientEB_EditValueChanged(sender As Object, e As EventArgs) Handles RecipientEB.EditValueChanged
        BTNOK.Enabled = RecipientEB.MailAddressListIsValid()
    End Sub

    Public ReadOnly Property EMailAddress() As String
        Get
            ' This returns the text unparsed, so several addresses stay in one string.
            Return RecipientEB.Text
        End Get
    End Property

End Class
