''' <summary>
''' While it lives, the next dialog window that opens (a WinForms form) is centred over the owner window.
''' </summary>
Public Class CenterWinDialog
    Implements IDisposable

    Private ReadOnly Owner As Form

    Public Sub New(ByVal Owner As Form)
        Me.Owner = Owner
        AddHandler Application.Idle, AddressOf Center
    End Sub

    Private Sub Center(ByVal sender As Object, ByVal e As EventArgs)
        Dim Dialog As Form = Form.ActiveForm
        If Dialog Is Nothing OrElse Dialog Is Owner Then Return
        RemoveHandler Application.Idle, AddressOf Center
        Dialog.Location = New Point(Owner.Left + (Owner.Width - Dialog.Width) \ 2, Owner.Top + (Owner.Height - Dialog.Height) \ 2)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, AddressOf Center
    End Sub

End Class
