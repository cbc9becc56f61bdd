<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WallboardDesigner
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
        Me.DescriptionLBL = New DevExpress.XtraEditors.LabelControl()
        Me.NameValue = New DevExpress.XtraEditors.TextEdit()
        Me.DescriptionValue = New DevExpress.XtraEditors.TextEdit()
        Me.nameLBL = New DevExpress.XtraEditors.LabelControl()
        Me.CycleTimeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.DisplaysValue = New DevExpress.XtraEditors.ListBoxControl()
        Me.DisplaysLBL = New DevExpress.XtraEditors.LabelControl()
        Me.PCsLBL = New DevExpress.XtraEditors.LabelControl()
        Me.CycleTimeValue = New myCCControls.TimeSpanEdit()
        Me.PCsValue = New DevExpress.XtraEditors.MemoEdit()
        Me.FullScreenCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DisplaysValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PCsValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FullScreenCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DescriptionLBL
        '
        Me.DescriptionLBL.Location = New System.Drawing.Point(9, 36)
        Me.DescriptionLBL.Name = "DescriptionLBL"
        Me.DescriptionLBL.Size = New System.Drawing.Size(53, 13)
        Me.DescriptionLBL.TabIndex = 18
        Me.DescriptionLBL.Text = "Description"
        '
        'NameValue
        '
        Me.NameValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameValue.EditValue = "Name"
        Me.NameValue.Location = New System.Drawing.Point(210, 12)
        Me.NameValue.Name = "NameValue"
        Me.NameValue.Size = New System.Drawing.Size(236, 20)
        Me.NameValue.TabIndex = 15
        '
        'DescriptionValue
        '
        Me.DescriptionValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionValue.Location = New System.Drawing.Point(210, 36)
        Me.DescriptionValue.Name = "DescriptionValue"
        Me.DescriptionValue.Size = New System.Drawing.Size(236, 20)
        Me.DescriptionValue.TabIndex = 17
        '
        'nameLBL
        '
        Me.nameLBL.Location = New System.Drawing.Point(9, 12)
        Me.nameLBL.Name = "nameLBL"
        Me.nameLBL.Size = New System.Drawing.Size(27, 13)
        Me.nameLBL.TabIndex = 16
        Me.nameLBL.Text = "Name"
        '
        'CycleTimeLBL
        '
        Me.CycleTimeLBL.Location = New System.Drawing.Point(9, 65)
        Me.CycleTimeLBL.Name = "CycleTimeLBL"
        Me.CycleTimeLBL.Size = New System.Drawing.Size(85, 13)
        Me.CycleTimeLBL.TabIndex = 108
        Me.CycleTimeLBL.Text = "Display show time"
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.Location = New System.Drawing.Point(367, 246)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(75, 23)
        Me.BTNSave.TabIndex = 111
        Me.BTNSave.Text = "Save"
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.Location = New System.Drawing.Point(286, 246)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 110
        Me.BTNCancel.Text = "Cancel"
        '
        'DisplaysValue
        '
        Me.DisplaysValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DisplaysValue.Location = New System.Drawing.Point(210, 94)
        Me.DisplaysValue.Name = "DisplaysValue"
        Me.DisplaysValue.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.DisplaysValue.Size = New System.Drawing.Size(236, 90)
        Me.DisplaysValue.SortOrder = System.Windows.Forms.SortOrder.Ascending
        Me.DisplaysValue.TabIndex = 113
        '
        'DisplaysLBL
        '
        Me.DisplaysLBL.Location = New System.Drawing.Point(9, 94)
        Me.DisplaysLBL.Name = "DisplaysLBL"
        Me.DisplaysLBL.Size = New System.Drawing.Size(39, 13)
        Me.DisplaysLBL.TabIndex = 112
        Me.DisplaysLBL.Text = "Displays"
        '
        'PCsLBL
        '
        Me.PCsLBL.Location = New System.Drawing.Point(9, 190)
        Me.PCsLBL.Name = "PCsLBL"
        Me.PCsLBL.Size = New System.Drawing.Size(18, 13)
        Me.PCsLBL.TabIndex = 114
        Me.PCsLBL.Text = "PCs"
        '
        'CycleTimeValue
        '
        Me.CycleTimeValue.Location = New System.Drawing.Point(210, 62)
        Me.CycleTimeValue.Name = "CycleTimeValue"
        Me.CycleTimeValue.Size = New System.Drawing.Size(71, 20)
        Me.CycleTimeValue.TabIndex = 109
        '
        'PCsValue
        '
        Me.PCsValue.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PCsValue.Location = New System.Drawing.Point(209, 194)
        Me.PCsValue.Name = "PCsValue"
        '
        '
        '
        Me.PCsValue.Properties.Appearance.Options.UseTextOptions = True
        Me.PCsValue.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.PCsValue.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.PCsValue.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.PCsValue.Properties.AppearanceFocused.Options.UseTextOptions = True
        Me.PCsValue.Properties.AppearanceFocused.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.PCsValue.Properties.AppearanceFocused.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.PCsValue.Properties.AppearanceFocused.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.PCsValue.Size = New System.Drawing.Size(237, 46)
        Me.PCsValue.TabIndex = 115
        '
        'FullScreenCheckEdit
        '
        Me.FullScreenCheckEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FullScreenCheckEdit.Location = New System.Drawing.Point(288, 63)
        Me.FullScreenCheckEdit.Name = "FullScreenCheckEdit"
        Me.FullScreenCheckEdit.Properties.Caption = "Full Screen only"
        Me.FullScreenCheckEdit.Size = New System.Drawing.Size(158, 19)
        Me.FullScreenCheckEdit.TabIndex = 116
        '
        'WallboardDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(454, 281)
        Me.Controls.Add(Me.FullScreenCheckEdit)
        Me.Controls.Add(Me.PCsLBL)
        Me.Controls.Add(Me.DisplaysValue)
        Me.Controls.Add(Me.DisplaysLBL)
        Me.Controls.Add(Me.BTNSave)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.CycleTimeLBL)
        Me.Controls.Add(Me.DescriptionLBL)
        Me.Controls.Add(Me.NameValue)
        Me.Controls.Add(Me.DescriptionValue)
        Me.Controls.Add(Me.nameLBL)
        Me.Controls.Add(Me.CycleTimeValue)
        Me.Controls.Add(Me.PCsValue)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "WallboardDesigner"
        Me.Text = "WallboardDesigner"
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DisplaysValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PCsValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FullScreenCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DescriptionLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NameValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents DescriptionValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents nameLBL As DevExpress.XtraEditors.LabelControl
    Public WithEvents CycleTimeLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Public WithEvents DisplaysValue As DevExpress.XtraEditors.ListBoxControl
    Public WithEvents DisplaysLBL As DevExpress.XtraEditors.LabelControl
    Public WithEvents PCsLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CycleTimeValue As myCCControls.TimeSpanEdit
    Friend WithEvents PCsValue As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents FullScreenCheckEdit As DevExpress.XtraEditors.CheckEdit
End Class
