<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MonitoringDataBaseConfigurator
  Inherits DevExpress.XtraEditors.XtraUserControl

  'UserControl overrides dispose to clean up the component list.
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
    DatabaseTypeRadioButton = New DevExpress.XtraEditors.RadioGroup()
    PanelControl1 = New DevExpress.XtraEditors.PanelControl()
    CType(DatabaseTypeRadioButton.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
    SuspendLayout()
    ' 
    ' DatabaseTypeRadioButton
    ' 
    DatabaseTypeRadioButton.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
    DatabaseTypeRadioButton.Location = New System.Drawing.Point(0, 0)
    DatabaseTypeRadioButton.Name = "DatabaseTypeRadioButton"
    DatabaseTypeRadioButton.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(1S, Short), "MS Sql Server"), New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(2S, Short), "PostgreSQL")})
    DatabaseTypeRadioButton.Size = New System.Drawing.Size(361, 25)
    DatabaseTypeRadioButton.TabIndex = 0
    ' 
    ' PanelControl1
    ' 
    PanelControl1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
    PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
    PanelControl1.Location = New System.Drawing.Point(3, 31)
    PanelControl1.Name = "PanelControl1"
    PanelControl1.Size = New System.Drawing.Size(358, 207)
    PanelControl1.TabIndex = 1
    ' 
    ' MonitoringDataBaseConfigurator
    ' 
    AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
    AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Controls.Add(PanelControl1)
    Controls.Add(DatabaseTypeRadioButton)
    Name = "MonitoringDataBaseConfigurator"
    Size = New System.Drawing.Size(361, 238)
    CType(DatabaseTypeRadioButton.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
    ResumeLayout(False)
  End Sub

  Friend WithEvents DatabaseTypeRadioButton As DevExpress.XtraEditors.RadioGroup
  Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
End Class
