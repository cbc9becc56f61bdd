<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BannedNumbersControl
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
        Me.FiltersGB = New DevExpress.XtraEditors.GroupControl()
        Me.FiltersConfig = New DevExpress.XtraEditors.GroupControl()
        Me.TotalMatch = New DevExpress.XtraEditors.LabelControl()
        Me.Remove = New DevExpress.XtraEditors.SimpleButton()
        Me.RegularExpressionValue = New DevExpress.XtraEditors.TextEdit()
        Me.FilterLBL = New DevExpress.XtraEditors.LabelControl()
        Me.TestLBL = New DevExpress.XtraEditors.LabelControl()
        Me.Add = New DevExpress.XtraEditors.SimpleButton()
        Me.TestEntryValue = New DevExpress.XtraEditors.TextEdit()
        Me.FiltersLB = New DevExpress.XtraEditors.ListBoxControl()
        CType(Me.FiltersGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FiltersGB.SuspendLayout()
        CType(Me.FiltersConfig, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FiltersConfig.SuspendLayout()
        CType(Me.RegularExpressionValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TestEntryValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FiltersLB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FiltersGB
        '
        Me.FiltersGB.Controls.Add(Me.FiltersConfig)
        Me.FiltersGB.Controls.Add(Me.FiltersLB)
        Me.FiltersGB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FiltersGB.Location = New System.Drawing.Point(0, 0)
        Me.FiltersGB.Name = "FiltersGB"
        Me.FiltersGB.Size = New System.Drawing.Size(514, 199)
        Me.FiltersGB.TabIndex = 96
        Me.FiltersGB.Text = "Global Banned Numbers"
        '
        'FiltersConfig
        '
        Me.FiltersConfig.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FiltersConfig.Controls.Add(Me.TotalMatch)
        Me.FiltersConfig.Controls.Add(Me.Remove)
        Me.FiltersConfig.Controls.Add(Me.RegularExpressionValue)
        Me.FiltersConfig.Controls.Add(Me.FilterLBL)
        Me.FiltersConfig.Controls.Add(Me.TestLBL)
        Me.FiltersConfig.Controls.Add(Me.Add)
        Me.FiltersConfig.Controls.Add(Me.TestEntryValue)
        Me.FiltersConfig.Location = New System.Drawing.Point(5, 25)
        Me.FiltersConfig.Name = "FiltersConfig"
        Me.FiltersConfig.Size = New System.Drawing.Size(198, 169)
        Me.FiltersConfig.TabIndex = 7
        Me.FiltersConfig.Text = "Configure"
        '
        'TotalMatch
        '
        Me.TotalMatch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalMatch.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.TotalMatch.Location = New System.Drawing.Point(5, 119)
        Me.TotalMatch.Name = "TotalMatch"
        Me.TotalMatch.Size = New System.Drawing.Size(185, 16)
        Me.TotalMatch.TabIndex = 7
        Me.TotalMatch.Text = "LabelControl2"
        Me.TotalMatch.Visible = False
        '
        'Remove
        '
        Me.Remove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Remove.Location = New System.Drawing.Point(0, 141)
        Me.Remove.Name = "Remove"
        Me.Remove.Size = New System.Drawing.Size(90, 23)
        Me.Remove.TabIndex = 1
        Me.Remove.Text = "Remove"
        '
        'RegularExpressionValue
        '
        Me.RegularExpressionValue.Location = New System.Drawing.Point(5, 48)
        Me.RegularExpressionValue.Name = "RegularExpressionValue"
        Me.RegularExpressionValue.Size = New System.Drawing.Size(181, 20)
        Me.RegularExpressionValue.TabIndex = 4
        '
        'FilterLBL
        '
        Me.FilterLBL.Location = New System.Drawing.Point(5, 29)
        Me.FilterLBL.Name = "FilterLBL"
        Me.FilterLBL.Size = New System.Drawing.Size(66, 13)
        Me.FilterLBL.TabIndex = 3
        Me.FilterLBL.Text = "LabelControl1"
        '
        'TestLBL
        '
        Me.TestLBL.Location = New System.Drawing.Point(5, 74)
        Me.TestLBL.Name = "TestLBL"
        Me.TestLBL.Size = New System.Drawing.Size(66, 13)
        Me.TestLBL.TabIndex = 6
        Me.TestLBL.Text = "LabelControl2"
        '
        'Add
        '
        Me.Add.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Add.Location = New System.Drawing.Point(96, 141)
        Me.Add.Name = "Add"
        Me.Add.Size = New System.Drawing.Size(90, 23)
        Me.Add.TabIndex = 2
        Me.Add.Text = "Add"
        '
        'TestEntryValue
        '
        Me.TestEntryValue.Location = New System.Drawing.Point(5, 93)
        Me.TestEntryValue.Name = "TestEntryValue"
        Me.TestEntryValue.Size = New System.Drawing.Size(181, 20)
        Me.TestEntryValue.TabIndex = 5
        '
        'FiltersLB
        '
        Me.FiltersLB.AllowDrop = True
        Me.FiltersLB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.FiltersLB.Cursor = System.Windows.Forms.Cursors.Default
        Me.FiltersLB.Location = New System.Drawing.Point(209, 25)
        Me.FiltersLB.Name = "FiltersLB"
        Me.FiltersLB.Size = New System.Drawing.Size(300, 169)
        Me.FiltersLB.TabIndex = 0
        '
        'BannedNumbersControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FiltersGB)
        Me.MinimumSize = New System.Drawing.Size(318, 196)
        Me.Name = "BannedNumbersControl"
        Me.Size = New System.Drawing.Size(514, 199)
        CType(Me.FiltersGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FiltersGB.ResumeLayout(False)
        CType(Me.FiltersConfig, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FiltersConfig.ResumeLayout(False)
        Me.FiltersConfig.PerformLayout()
        CType(Me.RegularExpressionValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TestEntryValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FiltersLB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FiltersLB As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents RegularExpressionValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TestEntryValue As DevExpress.XtraEditors.TextEdit
    Public WithEvents FiltersGB As DevExpress.XtraEditors.GroupControl
    Public WithEvents FiltersConfig As DevExpress.XtraEditors.GroupControl
    Public WithEvents Remove As DevExpress.XtraEditors.SimpleButton
    Public WithEvents FilterLBL As DevExpress.XtraEditors.LabelControl
    Public WithEvents TestLBL As DevExpress.XtraEditors.LabelControl
    Public WithEvents Add As DevExpress.XtraEditors.SimpleButton
    Public WithEvents TotalMatch As DevExpress.XtraEditors.LabelControl

End Class
