<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TargetForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        TargetEB = New DevExpress.XtraEditors.TextEdit()
        BTNOK = New DevExpress.XtraEditors.SimpleButton()
        BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        TargetLBL = New DevExpress.XtraEditors.LabelControl()
        CType(TargetEB.Properties, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' TargetEB
        ' 
        TargetEB.Location = New Point(120, 16)
        TargetEB.Margin = New Padding(5, 5, 5, 5)
        TargetEB.Name = "TargetEB"
        TargetEB.Size = New Size(392, 32)
        TargetEB.TabIndex = 0
        ' 
        ' BTNOK
        ' 
        BTNOK.Location = New Point(362, 62)
        BTNOK.Margin = New Padding(5, 5, 5, 5)
        BTNOK.Name = "BTNOK"
        BTNOK.Size = New Size(150, 41)
        BTNOK.TabIndex = 1
        BTNOK.Text = "OK"
        ' 
        ' BTNCancel
        ' 
        BTNCancel.DialogResult = DialogResult.Cancel
        BTNCancel.Location = New Point(202, 62)
        BTNCancel.Margin = New Padding(5, 5, 5, 5)
        BTNCancel.Name = "BTNCancel"
        BTNCancel.Size = New Size(150, 41)
        BTNCancel.TabIndex = 2
        BTNCancel.Text = "Cancel"
        ' 
        ' TargetLBL
        ' 
        TargetLBL.Location = New Point(5, 21)
        TargetLBL.Margin = New Padding(5, 5, 5, 5)
        TargetLBL.Name = "TargetLBL"
        TargetLBL.Size = New Size(84, 23)
        TargetLBL.TabIndex = 3
        TargetLBL.Text = "TargetLBL"
        ' 
        ' TargetForm
        ' 
        AcceptButton = BTNOK
        AutoScaleDimensions = New SizeF(10F, 23F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = BTNCancel
        ClientSize = New Size(520, 115)
        Controls.Add(TargetLBL)
        Controls.Add(BTNCancel)
        Controls.Add(BTNOK)
        Controls.Add(TargetEB)
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        Margin = New Padding(5, 5, 5, 5)
        Name = "TargetForm"
        Text = "TargetForm"
        CType(TargetEB.Properties, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents TargetEB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents BTNOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TargetLBL As DevExpress.XtraEditors.LabelControl
End Class
