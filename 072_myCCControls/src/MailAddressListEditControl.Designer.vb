<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MailAddressListEditControl
    Inherits DevExpress.XtraEditors.TextEdit

    Private components As ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container
    End Sub

End Class
