<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WallboardDesignerSpecialFilter
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the WinForms Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the WinForms Designer
    'It can be modified using the WinForms Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MaxLanguageQualificationValue = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.MaxOutboundQualificationValue = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.MaxInboundQualificationValue = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.MaxLanguageQualificationLBL = New DevExpress.XtraEditors.LabelControl()
        Me.MaxOutboundQualificationLBL = New DevExpress.XtraEditors.LabelControl()
        Me.MaxInboundQualificationLBL = New DevExpress.XtraEditors.LabelControl()
        Me.TimespanLBL = New DevExpress.XtraEditors.LabelControl()
        Me.DateTimeStampsLBL = New DevExpress.XtraEditors.LabelControl()
        Me.UseMaxEscaltionLevelsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.TimespanValue = New myCCControls.TimeSpanEdit()
        Me.StartTimeValue = New myCCControls.TimeSpanEdit()
        Me.EndTimeValue = New myCCControls.TimeSpanEdit()
        CType(Me.MaxLanguageQualificationValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxOutboundQualificationValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxInboundQualificationValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseMaxEscaltionLevelsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MaxLanguageQualificationValue
        '
        Me.MaxLanguageQualificationValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxLanguageQualificationValue.Location = New System.Drawing.Point(237, 80)
        Me.MaxLanguageQualificationValue.Name = "MaxLanguageQualificationValue"
        Me.MaxLanguageQualificationValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.MaxLanguageQualificationValue.Size = New System.Drawing.Size(226, 20)
        Me.MaxLanguageQualificationValue.TabIndex = 106
        '
        'MaxOutboundQualificationValue
        '
        Me.MaxOutboundQualificationValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxOutboundQualificationValue.Location = New System.Drawing.Point(237, 54)
        Me.MaxOutboundQualificationValue.Name = "MaxOutboundQualificationValue"
        Me.MaxOutboundQualificationValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.MaxOutboundQualificationValue.Size = New System.Drawing.Size(226, 20)
        Me.MaxOutboundQualificationValue.TabIndex = 105
        '
        'MaxInboundQualificationValue
        '
        Me.MaxInboundQualificationValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxInboundQualificationValue.Location = New System.Drawing.Point(237, 27)
        Me.MaxInboundQualificationValue.Name = "MaxInboundQualificationValue"
        Me.MaxInboundQualificationValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.MaxInboundQualificationValue.Size = New System.Drawing.Size(226, 20)
        Me.MaxInboundQualificationValue.TabIndex = 104
        '
        'MaxLanguageQualificationLBL
        '
        Me.MaxLanguageQualificationLBL.Location = New System.Drawing.Point(7, 84)
        Me.MaxLanguageQualificationLBL.Name = "MaxLanguageQualificationLBL"
        Me.MaxLanguageQualificationLBL.Size = New System.Drawing.Size(98, 13)
        Me.MaxLanguageQualificationLBL.TabIndex = 103
        Me.MaxLanguageQualificationLBL.Text = "Max Language Level"
        '
        'MaxOutboundQualificationLBL
        '
        Me.MaxOutboundQualificationLBL.Location = New System.Drawing.Point(7, 56)
        Me.MaxOutboundQualificationLBL.Name = "MaxOutboundQualificationLBL"
        Me.MaxOutboundQualificationLBL.Size = New System.Drawing.Size(99, 13)
        Me.MaxOutboundQualificationLBL.TabIndex = 102
        Me.MaxOutboundQualificationLBL.Text = "Max Outbound Level"
        '
        'MaxInboundQualificationLBL
        '
        Me.MaxInboundQualificationLBL.Location = New System.Drawing.Point(7, 28)
        Me.MaxInboundQualificationLBL.Name = "MaxInboundQualificationLBL"
        Me.MaxInboundQualificationLBL.Size = New System.Drawing.Size(91, 13)
        Me.MaxInboundQualificationLBL.TabIndex = 101
        Me.MaxInboundQualificationLBL.Text = "Max Inbound Level"
        '
        'TimespanLBL
        '
        Me.TimespanLBL.Location = New System.Drawing.Point(7, 111)
        Me.TimespanLBL.Name = "TimespanLBL"
        Me.TimespanLBL.Size = New System.Drawing.Size(134, 13)
        Me.TimespanLBL.TabIndex = 97
        Me.TimespanLBL.Text = "Use data from last timespan"
        '
        'DateTimeStampsLBL
        '
        Me.DateTimeStampsLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.DateTimeStampsLBL.Location = New System.Drawing.Point(7, 137)
        Me.DateTimeStampsLBL.Name = "DateTimeStampsLBL"
        Me.DateTimeStampsLBL.Size = New System.Drawing.Size(88, 13)
        Me.DateTimeStampsLBL.TabIndex = 98
        Me.DateTimeStampsLBL.Text = "Use data between"
        '
        'UseMaxEscaltionLevelsCB
        '
        Me.UseMaxEscaltionLevelsCB.Location = New System.Drawing.Point(5, 3)
        Me.UseMaxEscaltionLevelsCB.Name = "UseMaxEscaltionLevelsCB"
        Me.UseMaxEscaltionLevelsCB.Properties.Caption = "Use max escaltion levels"
        Me.UseMaxEscaltionLevelsCB.Size = New System.Drawing.Size(214, 19)
        Me.UseMaxEscaltionLevelsCB.TabIndex = 110
        '
        'TimespanValue
        '
        Me.TimespanValue.Location = New System.Drawing.Point(237, 104)
        Me.TimespanValue.Name = "TimespanValue"
        Me.TimespanValue.Size = New System.Drawing.Size(65, 20)
        Me.TimespanValue.TabIndex = 107
        '
        'StartTimeValue
        '
        Me.StartTimeValue.Location = New System.Drawing.Point(237, 130)
        Me.StartTimeValue.Name = "StartTimeValue"
        Me.StartTimeValue.Size = New System.Drawing.Size(65, 20)
        Me.StartTimeValue.TabIndex = 99
        '
        'EndTimeValue
        '
        Me.EndTimeValue.Location = New System.Drawing.Point(393, 130)
        Me.EndTimeValue.Name = "EndTimeValue"
        Me.EndTimeValue.Size = New System.Drawing.Size(69, 20)
        Me.EndTimeValue.TabIndex = 100
        '
        'WallboardDesignerSpecialFilter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.UseMaxEscaltionLevelsCB)
        Me.Controls.Add(Me.MaxLanguageQualificationValue)
        Me.Controls.Add(Me.MaxOutboundQualificationValue)
        Me.Controls.Add(Me.MaxInboundQualificationValue)
        Me.Controls.Add(Me.MaxLanguageQualificationLBL)
        Me.Controls.Add(Me.MaxOutboundQualificationLBL)
        Me.Controls.Add(Me.MaxInboundQualificationLBL)
        Me.Controls.Add(Me.TimespanLBL)
        Me.Controls.Add(Me.DateTimeStampsLBL)
        Me.Controls.Add(Me.TimespanValue)
        Me.Controls.Add(Me.StartTimeValue)
        Me.Controls.Add(Me.EndTimeValue)
        Me.Name = "WallboardDesignerSpecialFilter"
        Me.Size = New System.Drawing.Size(466, 154)
        CType(Me.MaxLanguageQualificationValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaxOutboundQualificationValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaxInboundQualificationValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseMaxEscaltionLevelsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents MaxLanguageQualificationValue As DevExpress.XtraEditors.ComboBoxEdit
    Public WithEvents MaxOutboundQualificationValue As DevExpress.XtraEditors.ComboBoxEdit
    Public WithEvents MaxInboundQualificationValue As DevExpress.XtraEditors.ComboBoxEdit
    Public WithEvents MaxLanguageQualificationLBL As DevExpress.XtraEditors.LabelControl
    Public WithEvents MaxOutboundQualificationLBL As DevExpress.XtraEditors.LabelControl
    Public WithEvents MaxInboundQualificationLBL As DevExpress.XtraEditors.LabelControl
    Public WithEvents TimespanLBL As DevExpress.XtraEditors.LabelControl
    Public WithEvents DateTimeStampsLBL As DevExpress.XtraEditors.LabelControl
    Public WithEvents TimespanValue As myCCControls.TimeSpanEdit
    Public WithEvents StartTimeValue As myCCControls.TimeSpanEdit
    Public WithEvents EndTimeValue As myCCControls.TimeSpanEdit
    Public WithEvents UseMaxEscaltionLevelsCB As DevExpress.XtraEditors.CheckEdit

End Class
