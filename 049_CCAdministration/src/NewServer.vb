Imports DevExpress.XtraEditors
Imports wellevex.Localization.Localizer

''' <summary>
''' Asks for the name of the server that the root node's Connect action adds (TopNode.OnAction reads
''' ServerNameValue after OK).
''' </summary>
Public Class NewServer
    Inherits XtraForm

    Friend WithEvents ServerNameLabel As LabelControl
    Friend WithEvents ServerNameValue As TextEdit
    Friend WithEvents BTNOK As SimpleButton
    Friend WithEvents BTNCancel As SimpleButton

    Public Sub New()
        InitializeComponent()
        Me.Text = Localize("ConnectToServer")
        Me.ServerNameLabel.Text = Localize("Server")
        Me.BTNOK.Text = Localize("OK")
        Me.BTNCancel.Text = Localize("Cancel")
    End Sub

    Private Sub InitializeComponent()
        Me.ServerNameLabel = New LabelControl With {.Location = New Point(12, 15), .AutoSize = True}
        Me.ServerNameValue = New TextEdit With {.Location = New Point(110, 12), .Width = 220}
        Me.BTNOK = New SimpleButton With {.Location = New Point(174, 48), .DialogResult = DialogResult.OK}
        Me.BTNCancel = New SimpleButton With {.Location = New Point(255, 48), .DialogResult = DialogResult.Cancel}
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(342, 84)
        Me.AcceptButton = Me.BTNOK
        Me.CancelButton = Me.BTNCancel
        Me.Controls.AddRange(New Control() {Me.ServerNameLabel, Me.ServerNameValue, Me.BTNOK, Me.BTNCancel})
    End Sub
End Class
