<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PermissionEdit
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label = New DevExpress.XtraEditors.LabelControl()
        Me.PermissionNONE = New DevExpress.XtraEditors.CheckEdit()
        Me.PermissionREAD = New DevExpress.XtraEditors.CheckEdit()
        Me.PermissionFULL = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.PermissionNONE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PermissionREAD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PermissionFULL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label
        '
        Me.Label.Location = New System.Drawing.Point(53, 3)
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(66, 13)
        Me.Label.TabIndex = 0
        Me.Label.Text = "LabelControl1"
        '
        'PermissionNONE
        '
        Me.PermissionNONE.Location = New System.Drawing.Point(0, 0)
        Me.PermissionNONE.Name = "PermissionNONE"
        Me.PermissionNONE.Properties.Caption = ""
        Me.PermissionNONE.Size = New System.Drawing.Size(19, 19)
        Me.PermissionNONE.TabIndex = 1
        '
        'PermissionREAD
        '
        Me.PermissionREAD.Location = New System.Drawing.Point(17, 0)
        Me.PermissionREAD.Name = "PermissionREAD"
        Me.PermissionREAD.Properties.Caption = ""
        Me.PermissionREAD.Size = New System.Drawing.Size(19, 19)
        Me.PermissionREAD.TabIndex = 2
        '
        'PermissionFULL
        '
        Me.PermissionFULL.Location = New System.Drawing.Point(34, 0)
        Me.PermissionFULL.Name = "PermissionFULL"
        Me.PermissionFULL.Properties.Caption = ""
        Me.PermissionFULL.Size = New System.Drawing.Size(19, 19)
        Me.PermissionFULL.TabIndex = 3
        '
        'PermissionEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PermissionFULL)
        Me.Controls.Add(Me.PermissionREAD)
        Me.Controls.Add(Me.PermissionNONE)
        Me.Controls.Add(Me.Label)
        Me.Name = "PermissionEdit"
        Me.Size = New System.Drawing.Size(300, 19)
        CType(Me.PermissionNONE.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PermissionREAD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PermissionFULL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#Region "Private controls..."
    Private WithEvents Label As DevExpress.XtraEditors.LabelControl
    Private WithEvents PermissionNONE As DevExpress.XtraEditors.CheckEdit
    Private WithEvents PermissionREAD As DevExpress.XtraEditors.CheckEdit
    Private WithEvents PermissionFULL As DevExpress.XtraEditors.CheckEdit
#End Region

End Class
