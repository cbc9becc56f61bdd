<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Permissions(Of T)
    Inherits DevExpress.XtraEditors.XtraScrollableControl

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        SuspendLayout()
        ' 
        ' Permissions
        ' 
        Name = "Permissions"
        Size = New Size(592, 479)
        ResumeLayout(False)
    End Sub

End Class
