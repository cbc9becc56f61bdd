<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AttachedDataControl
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
        Me.KeyValue = New DevExpress.XtraEditors.TextEdit()
        Me.KeyLBL = New DevExpress.XtraEditors.LabelControl()
        Me.PositionLBL = New DevExpress.XtraEditors.LabelControl()
        Me.PositionValue = New DevExpress.XtraEditors.TextEdit()
        Me.IsVisibleCB = New DevExpress.XtraEditors.CheckEdit()
        Me.IsCallerDataCB = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.KeyValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PositionValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IsVisibleCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IsCallerDataCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KeyValue
        '
        Me.KeyValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KeyValue.Location = New System.Drawing.Point(139, 3)
        Me.KeyValue.Name = "KeyValue"
        Me.KeyValue.Size = New System.Drawing.Size(100, 20)
        Me.KeyValue.TabIndex = 0
        '
        'KeyLBL
        '
        Me.KeyLBL.Location = New System.Drawing.Point(3, 6)
        Me.KeyLBL.Name = "KeyLBL"
        Me.KeyLBL.Size = New System.Drawing.Size(18, 13)
        Me.KeyLBL.TabIndex = 1
        Me.KeyLBL.Text = "Key"
        '
        'PositionLBL
        '
        Me.PositionLBL.Location = New System.Drawing.Point(3, 32)
        Me.PositionLBL.Name = "PositionLBL"
        Me.PositionLBL.Size = New System.Drawing.Size(37, 13)
        Me.PositionLBL.TabIndex = 5
        Me.PositionLBL.Text = "Position"
        '
        'PositionValue
        '
        Me.PositionValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PositionValue.Location = New System.Drawing.Point(139, 29)
        Me.PositionValue.Name = "PositionValue"
        Me.PositionValue.Properties.Mask.EditMask = "d"
        Me.PositionValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.PositionValue.Size = New System.Drawing.Size(100, 20)
        Me.PositionValue.TabIndex = 4
        '
        'IsVisibleCB
        '
        Me.IsVisibleCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IsVisibleCB.Location = New System.Drawing.Point(3, 62)
        Me.IsVisibleCB.Name = "IsVisibleCB"
        Me.IsVisibleCB.Properties.Caption = "Is visible"
        Me.IsVisibleCB.Size = New System.Drawing.Size(236, 19)
        Me.IsVisibleCB.TabIndex = 6
        '
        'IsCallerDataCB
        '
        Me.IsCallerDataCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IsCallerDataCB.Location = New System.Drawing.Point(3, 87)
        Me.IsCallerDataCB.Name = "IsCallerDataCB"
        Me.IsCallerDataCB.Properties.Caption = "Is Caller Data"
        Me.IsCallerDataCB.Size = New System.Drawing.Size(236, 19)
        Me.IsCallerDataCB.TabIndex = 7
        '
        'AttachedData
        '
        Me.Controls.Add(Me.IsCallerDataCB)
        Me.Controls.Add(Me.IsVisibleCB)
        Me.Controls.Add(Me.PositionLBL)
        Me.Controls.Add(Me.PositionValue)
        Me.Controls.Add(Me.KeyLBL)
        Me.Controls.Add(Me.KeyValue)
        Me.Name = "AttachedData"
        Me.Size = New System.Drawing.Size(247, 117)
        CType(Me.KeyValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PositionValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IsVisibleCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IsCallerDataCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents KeyValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents KeyLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PositionLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PositionValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents IsVisibleCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents IsCallerDataCB As DevExpress.XtraEditors.CheckEdit

End Class
