<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExtendedSwitchBoardControl
    Inherits myCCControls.myCCLayoutControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Me.SkillSwitchBoard = New myCCControls.SwitchBoardControl()
        Me.AgentSwitchBoard = New myCCControls.AgentsListViewControl()
        Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SkillSwitchBoard
        '
        Me.SkillSwitchBoard.AutoScroll = True
        Me.SkillSwitchBoard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SkillSwitchBoard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SkillSwitchBoard.Location = New System.Drawing.Point(0, 0)
        Me.SkillSwitchBoard.Name = "SkillSwitchBoard"
        Me.SkillSwitchBoard.Size = New System.Drawing.Size(170, 144)
        Me.SkillSwitchBoard.TabIndex = 0
        '
        'AgentSwitchBoard
        '
        Me.AgentSwitchBoard.API = Nothing
        Me.AgentSwitchBoard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AgentSwitchBoard.ForTransferOnly = False
        Me.AgentSwitchBoard.Location = New System.Drawing.Point(0, 0)
        Me.AgentSwitchBoard.Name = "AgentSwitchBoard"
        Me.AgentSwitchBoard.Size = New System.Drawing.Size(198, 144)
        Me.AgentSwitchBoard.SupervisorView = False
        Me.AgentSwitchBoard.TabIndex = 1
        '
        'SplitContainerControl1
        '
        Me.SplitContainerControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerControl1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerControl1.Name = "SplitContainerControl1"
        '
        'SplitContainerControl1.Panel1
        '
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.AgentSwitchBoard)
        Me.SplitContainerControl1.Panel1.Text = "Panel1"
        '
        'SplitContainerControl1.Panel2
        '
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.SkillSwitchBoard)
        Me.SplitContainerControl1.Panel2.Text = "Panel2"
        Me.SplitContainerControl1.Size = New System.Drawing.Size(373, 144)
        Me.SplitContainerControl1.SplitterPosition = 198
        Me.SplitContainerControl1.TabIndex = 2
        Me.SplitContainerControl1.Text = "SplitContainerControl1"
        '
        'ExtendedSwitchBoardControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainerControl1)
        Me.Name = "ExtendedSwitchBoardControl"
        Me.Size = New System.Drawing.Size(373, 144)
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SkillSwitchBoard As SwitchBoardControl
    Friend WithEvents AgentSwitchBoard As AgentsListViewControl
    Friend WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl

End Class
