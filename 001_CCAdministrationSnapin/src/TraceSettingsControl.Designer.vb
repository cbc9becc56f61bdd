<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TraceSettingsControl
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
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.PBXScriptTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.PBXScriptTraceGrid = New DevExpress.XtraGrid.GridControl()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.PBXScriptTraceView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.DispatcherTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.DispatcherTraceGrid = New DevExpress.XtraGrid.GridControl()
        Me.GridView3 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.DispatcherTraceView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.WallboardTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.WallboardTraceGrid = New DevExpress.XtraGrid.GridControl()
        Me.GridView4 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.WallboardTraceView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.AgentTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.AgentTraceGrid = New DevExpress.XtraGrid.GridControl()
        Me.GridView5 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.AgentTraceView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.AgentsGrid = New DevExpress.XtraGrid.GridControl()
        Me.GridView6 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.AgentsView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.AdminTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.AdminTraceGrid = New DevExpress.XtraGrid.GridControl()
        Me.GridView7 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.AdminTraceView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ServerTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.ServerTraceGrid = New DevExpress.XtraGrid.GridControl()
        Me.GridView8 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ServerTraceView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SyslogHostTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.SyslogHostEB = New DevExpress.XtraEditors.TextEdit()
        Me.SyslogHostLBL = New DevExpress.XtraEditors.LabelControl()
        Me.TraceSettingsTABs = New DevExpress.XtraTab.XtraTabControl()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PBXScriptTAB.SuspendLayout()
        CType(Me.PBXScriptTraceGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBXScriptTraceView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DispatcherTAB.SuspendLayout()
        CType(Me.DispatcherTraceGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DispatcherTraceView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WallboardTAB.SuspendLayout()
        CType(Me.WallboardTraceGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WallboardTraceView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AgentTAB.SuspendLayout()
        CType(Me.AgentTraceGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AgentTraceView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AgentsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AgentsView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AdminTAB.SuspendLayout()
        CType(Me.AdminTraceGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AdminTraceView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ServerTAB.SuspendLayout()
        CType(Me.ServerTraceGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ServerTraceView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SyslogHostTAB.SuspendLayout()
        CType(Me.SyslogHostEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TraceSettingsTABs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TraceSettingsTABs.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridView1
        '
        Me.GridView1.Name = "GridView1"
        '
        'PBXScriptTAB
        '
        Me.PBXScriptTAB.Controls.Add(Me.PBXScriptTraceGrid)
        Me.PBXScriptTAB.Name = "PBXScriptTAB"
        Me.PBXScriptTAB.Size = New System.Drawing.Size(534, 212)
        Me.PBXScriptTAB.Text = "PBXScript"
        '
        'PBXScriptTraceGrid
        '
        Me.PBXScriptTraceGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBXScriptTraceGrid.Location = New System.Drawing.Point(0, 0)
        Me.PBXScriptTraceGrid.MainView = Me.PBXScriptTraceView
        Me.PBXScriptTraceGrid.Name = "PBXScriptTraceGrid"
        Me.PBXScriptTraceGrid.Size = New System.Drawing.Size(534, 212)
        Me.PBXScriptTraceGrid.TabIndex = 1
        Me.PBXScriptTraceGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.PBXScriptTraceView})
        '
        'GridView2
        '
        Me.GridView2.GridControl = Me.PBXScriptTraceGrid
        Me.GridView2.Name = "GridView2"
        '
        'PBXScriptTraceView
        '
        Me.PBXScriptTraceView.GridControl = Me.PBXScriptTraceGrid
        Me.PBXScriptTraceView.Name = "PBXScriptTraceView"
        '
        'DispatcherTAB
        '
        Me.DispatcherTAB.Controls.Add(Me.DispatcherTraceGrid)
        Me.DispatcherTAB.Name = "DispatcherTAB"
        Me.DispatcherTAB.Size = New System.Drawing.Size(534, 212)
        Me.DispatcherTAB.Text = "Dispatcher"
        '
        'DispatcherTraceGrid
        '
        Me.DispatcherTraceGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DispatcherTraceGrid.Location = New System.Drawing.Point(0, 0)
        Me.DispatcherTraceGrid.MainView = Me.DispatcherTraceView
        Me.DispatcherTraceGrid.Name = "DispatcherTraceGrid"
        Me.DispatcherTraceGrid.Size = New System.Drawing.Size(534, 212)
        Me.DispatcherTraceGrid.TabIndex = 1
        Me.DispatcherTraceGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.DispatcherTraceView})
        '
        'GridView3
        '
        Me.GridView3.GridControl = Me.DispatcherTraceGrid
        Me.GridView3.Name = "GridView3"
        '
        'DispatcherTraceView
        '
        Me.DispatcherTraceView.GridControl = Me.DispatcherTraceGrid
        Me.DispatcherTraceView.Name = "DispatcherTraceView"
        Me.DispatcherTraceView.OptionsView.ShowGroupPanel = False
        '
        'WallboardTAB
        '
        Me.WallboardTAB.Controls.Add(Me.WallboardTraceGrid)
        Me.WallboardTAB.Name = "WallboardTAB"
        Me.WallboardTAB.Size = New System.Drawing.Size(534, 212)
        Me.WallboardTAB.Text = "Wallboard"
        '
        'WallboardTraceGrid
        '
        Me.WallboardTraceGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WallboardTraceGrid.Location = New System.Drawing.Point(0, 0)
        Me.WallboardTraceGrid.MainView = Me.WallboardTraceView
        Me.WallboardTraceGrid.Name = "WallboardTraceGrid"
        Me.WallboardTraceGrid.Size = New System.Drawing.Size(534, 212)
        Me.WallboardTraceGrid.TabIndex = 1
        Me.WallboardTraceGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.WallboardTraceView})
        '
        'GridView4
        '
        Me.GridView4.GridControl = Me.WallboardTraceGrid
        Me.GridView4.Name = "GridView4"
        '
        'WallboardTraceView
        '
        Me.WallboardTraceView.GridControl = Me.WallboardTraceGrid
        Me.WallboardTraceView.Name = "WallboardTraceView"
        Me.WallboardTraceView.OptionsView.ShowGroupPanel = False
        '
        'AgentTAB
        '
        Me.AgentTAB.Controls.Add(Me.AgentsGrid)
        Me.AgentTAB.Controls.Add(Me.AgentTraceGrid)
        Me.AgentTAB.Name = "AgentTAB"
        Me.AgentTAB.Size = New System.Drawing.Size(534, 212)
        Me.AgentTAB.Text = "Agent"
        '
        'AgentTraceGrid
        '
        Me.AgentTraceGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AgentTraceGrid.Location = New System.Drawing.Point(0, 0)
        Me.AgentTraceGrid.MainView = Me.AgentTraceView
        Me.AgentTraceGrid.Name = "AgentTraceGrid"
        Me.AgentTraceGrid.Size = New System.Drawing.Size(265, 212)
        Me.AgentTraceGrid.TabIndex = 1
        Me.AgentTraceGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.AgentTraceView})
        '
        'GridView5
        '
        Me.GridView5.GridControl = Me.AgentTraceGrid
        Me.GridView5.Name = "GridView5"
        '
        'AgentTraceView
        '
        Me.AgentTraceView.GridControl = Me.AgentTraceGrid
        Me.AgentTraceView.Name = "AgentTraceView"
        Me.AgentTraceView.OptionsView.ShowGroupPanel = False
        '
        'AgentsGrid
        '
        Me.AgentsGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AgentsGrid.Location = New System.Drawing.Point(266, 0)
        Me.AgentsGrid.MainView = Me.AgentsView
        Me.AgentsGrid.Name = "AgentsGrid"
        Me.AgentsGrid.Size = New System.Drawing.Size(265, 212)
        Me.AgentsGrid.TabIndex = 2
        Me.AgentsGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.AgentsView})
        '
        'GridView6
        '
        Me.GridView6.GridControl = Me.AgentsGrid
        Me.GridView6.Name = "GridView6"
        '
        'AgentsView
        '
        Me.AgentsView.GridControl = Me.AgentsGrid
        Me.AgentsView.Name = "AgentsView"
        Me.AgentsView.OptionsView.ShowGroupPanel = False
        '
        'AdminTAB
        '
        Me.AdminTAB.Controls.Add(Me.AdminTraceGrid)
        Me.AdminTAB.Name = "AdminTAB"
        Me.AdminTAB.Size = New System.Drawing.Size(534, 212)
        Me.AdminTAB.Text = "Admin"
        '
        'AdminTraceGrid
        '
        Me.AdminTraceGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AdminTraceGrid.Location = New System.Drawing.Point(0, 0)
        Me.AdminTraceGrid.MainView = Me.AdminTraceView
        Me.AdminTraceGrid.Name = "AdminTraceGrid"
        Me.AdminTraceGrid.Size = New System.Drawing.Size(534, 212)
        Me.AdminTraceGrid.TabIndex = 1
        Me.AdminTraceGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.AdminTraceView})
        '
        'GridView7
        '
        Me.GridView7.GridControl = Me.AdminTraceGrid
        Me.GridView7.Name = "GridView7"
        '
        'AdminTraceView
        '
        Me.AdminTraceView.GridControl = Me.AdminTraceGrid
        Me.AdminTraceView.Name = "AdminTraceView"
        Me.AdminTraceView.OptionsView.ShowGroupPanel = False
        '
        'ServerTAB
        '
        Me.ServerTAB.Controls.Add(Me.ServerTraceGrid)
        Me.ServerTAB.Name = "ServerTAB"
        Me.ServerTAB.Size = New System.Drawing.Size(534, 212)
        Me.ServerTAB.Text = "Server"
        '
        'ServerTraceGrid
        '
        Me.ServerTraceGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ServerTraceGrid.Location = New System.Drawing.Point(0, 0)
        Me.ServerTraceGrid.MainView = Me.ServerTraceView
        Me.ServerTraceGrid.Name = "ServerTraceGrid"
        Me.ServerTraceGrid.Size = New System.Drawing.Size(534, 212)
        Me.ServerTraceGrid.TabIndex = 0
        Me.ServerTraceGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.ServerTraceView})
        '
        'GridView8
        '
        Me.GridView8.GridControl = Me.ServerTraceGrid
        Me.GridView8.Name = "GridView8"
        '
        'ServerTraceView
        '
        Me.ServerTraceView.GridControl = Me.ServerTraceGrid
        Me.ServerTraceView.Name = "ServerTraceView"
        Me.ServerTraceView.OptionsView.ShowGroupPanel = False
        '
        'SyslogHostTAB
        '
        Me.SyslogHostTAB.Controls.Add(Me.SyslogHostLBL)
        Me.SyslogHostTAB.Controls.Add(Me.SyslogHostEB)
        Me.SyslogHostTAB.Name = "SyslogHostTAB"
        Me.SyslogHostTAB.Size = New System.Drawing.Size(534, 212)
        Me.SyslogHostTAB.Text = "Syslog Host"
        '
        'SyslogHostEB
        '
        Me.SyslogHostEB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SyslogHostEB.Location = New System.Drawing.Point(131, 35)
        Me.SyslogHostEB.Name = "SyslogHostEB"
        Me.SyslogHostEB.Size = New System.Drawing.Size(400, 20)
        Me.SyslogHostEB.TabIndex = 0
        '
        'SyslogHostLBL
        '
        Me.SyslogHostLBL.Location = New System.Drawing.Point(3, 38)
        Me.SyslogHostLBL.Name = "SyslogHostLBL"
        Me.SyslogHostLBL.Size = New System.Drawing.Size(66, 13)
        Me.SyslogHostLBL.TabIndex = 1
        Me.SyslogHostLBL.Text = "LabelControl1"
        '
        'TraceSettingsTABs
        '
        Me.TraceSettingsTABs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TraceSettingsTABs.Location = New System.Drawing.Point(0, 0)
        Me.TraceSettingsTABs.Name = "TraceSettingsTABs"
        Me.TraceSettingsTABs.SelectedTabPage = Me.SyslogHostTAB
        Me.TraceSettingsTABs.Size = New System.Drawing.Size(540, 240)
        Me.TraceSettingsTABs.TabIndex = 0
        Me.TraceSettingsTABs.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.SyslogHostTAB, Me.ServerTAB, Me.AdminTAB, Me.AgentTAB, Me.WallboardTAB, Me.DispatcherTAB, Me.PBXScriptTAB})
        '
        'TraceSettingsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TraceSettingsTABs)
        Me.Name = "TraceSettingsControl"
        Me.Size = New System.Drawing.Size(540, 240)
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PBXScriptTAB.ResumeLayout(False)
        CType(Me.PBXScriptTraceGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBXScriptTraceView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DispatcherTAB.ResumeLayout(False)
        CType(Me.DispatcherTraceGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DispatcherTraceView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WallboardTAB.ResumeLayout(False)
        CType(Me.WallboardTraceGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WallboardTraceView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AgentTAB.ResumeLayout(False)
        CType(Me.AgentTraceGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AgentTraceView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AgentsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AgentsView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AdminTAB.ResumeLayout(False)
        CType(Me.AdminTraceGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AdminTraceView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ServerTAB.ResumeLayout(False)
        CType(Me.ServerTraceGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ServerTraceView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SyslogHostTAB.ResumeLayout(False)
        Me.SyslogHostTAB.PerformLayout()
        CType(Me.SyslogHostEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TraceSettingsTABs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TraceSettingsTABs.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents PBXScriptTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PBXScriptTraceGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents PBXScriptTraceView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents DispatcherTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents DispatcherTraceGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents DispatcherTraceView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView3 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents WallboardTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents WallboardTraceGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents WallboardTraceView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView4 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents AgentTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents AgentsGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents AgentsView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents AgentTraceGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents AgentTraceView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView5 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView6 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents AdminTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents AdminTraceGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents AdminTraceView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView7 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ServerTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ServerTraceGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents ServerTraceView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView8 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents SyslogHostTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents SyslogHostLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SyslogHostEB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TraceSettingsTABs As DevExpress.XtraTab.XtraTabControl
End Class
