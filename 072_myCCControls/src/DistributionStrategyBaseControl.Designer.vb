<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DistributionStrategyBaseControl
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
        Me.AgentActivityGB = New DevExpress.XtraEditors.GroupControl
        Me.StrategyUseAgentActivity = New myCCControls.StrategyUseControl
        Me.TotalWrapupTimeWeight = New DevExpress.XtraEditors.TextEdit
        Me.TotalWrapupTimeLBL = New DevExpress.XtraEditors.LabelControl
        Me.TotalActivityWeight = New DevExpress.XtraEditors.TextEdit
        Me.TotalActivityLBL = New DevExpress.XtraEditors.LabelControl
        Me.OutboundGB = New DevExpress.XtraEditors.GroupControl
        Me.RegisterAgentsAsLastOutboundCallCB = New DevExpress.XtraEditors.CheckEdit
        Me.StrategyUseOutbound = New myCCControls.StrategyUseControl
        Me.TotalOutboundCallsWeight = New DevExpress.XtraEditors.TextEdit
        Me.TotalOutboundCallsLBL = New DevExpress.XtraEditors.LabelControl
        Me.TotalOutboundConversationWeight = New DevExpress.XtraEditors.TextEdit
        Me.TotalOutboundConversationLBL = New DevExpress.XtraEditors.LabelControl
        Me.LongestOutboundIdleWeight = New DevExpress.XtraEditors.TextEdit
        Me.LongestOutboundIdle = New DevExpress.XtraEditors.LabelControl
        Me.InboundGB = New DevExpress.XtraEditors.GroupControl
        Me.RegisterAgentsAsLastInboundCallCB = New DevExpress.XtraEditors.CheckEdit
        Me.StrategyUseInbound = New myCCControls.StrategyUseControl
        Me.TotalInboundCallsWeight = New DevExpress.XtraEditors.TextEdit
        Me.TotalInboundCallsLBL = New DevExpress.XtraEditors.LabelControl
        Me.TotalInboundConversationWeight = New DevExpress.XtraEditors.TextEdit
        Me.TotalInboundConversationLBL = New DevExpress.XtraEditors.LabelControl
        Me.LongestInboundIdleWeight = New DevExpress.XtraEditors.TextEdit
        Me.LongestInboundIdleLBL = New DevExpress.XtraEditors.LabelControl
        Me.EMailGB = New DevExpress.XtraEditors.GroupControl
        Me.RegisterAgentsAsLastInboundEMailCB = New DevExpress.XtraEditors.CheckEdit
        Me.StrategyUseEMail = New myCCControls.StrategyUseControl
        Me.TotalEMailsWeight = New DevExpress.XtraEditors.TextEdit
        Me.TotalEMailsLBL = New DevExpress.XtraEditors.LabelControl
        Me.TotalEMailHandlingWeight = New DevExpress.XtraEditors.TextEdit
        Me.TotalEMailHandlingLBL = New DevExpress.XtraEditors.LabelControl
        Me.LongestEMailIdleWeight = New DevExpress.XtraEditors.TextEdit
        Me.LongestEMailIdleLBL = New DevExpress.XtraEditors.LabelControl
        Me.FaxGB = New DevExpress.XtraEditors.GroupControl
        Me.RegisterAgentsAsLastInboundFaxCB = New DevExpress.XtraEditors.CheckEdit
        Me.StrategyUseFax = New myCCControls.StrategyUseControl
        Me.TotalFaxesWeight = New DevExpress.XtraEditors.TextEdit
        Me.TotalFaxesLBL = New DevExpress.XtraEditors.LabelControl
        Me.TotalFaxHandlingWeight = New DevExpress.XtraEditors.TextEdit
        Me.TotalFaxHandlingLBL = New DevExpress.XtraEditors.LabelControl
        Me.LongestFaxIdleWeight = New DevExpress.XtraEditors.TextEdit
        Me.LongestFaxIdleLBL = New DevExpress.XtraEditors.LabelControl
        Me.ChatGB = New DevExpress.XtraEditors.GroupControl
        Me.RegisterAgentsAsLastWebChatCB = New DevExpress.XtraEditors.CheckEdit
        Me.StrategyUseChat = New myCCControls.StrategyUseControl
        Me.TotalChatsWeight = New DevExpress.XtraEditors.TextEdit
        Me.TotalChatsLBL = New DevExpress.XtraEditors.LabelControl
        Me.TotalChatHandlingWeight = New DevExpress.XtraEditors.TextEdit
        Me.TotalChatHandlingLBL = New DevExpress.XtraEditors.LabelControl
        Me.LongestChatIdleWeight = New DevExpress.XtraEditors.TextEdit
        Me.LongestChatIdleLBL = New DevExpress.XtraEditors.LabelControl
        Me.XtraScrollableControl1 = New DevExpress.XtraEditors.XtraScrollableControl
        CType(Me.AgentActivityGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AgentActivityGB.SuspendLayout()
        CType(Me.TotalWrapupTimeWeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TotalActivityWeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OutboundGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OutboundGB.SuspendLayout()
        CType(Me.RegisterAgentsAsLastOutboundCallCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TotalOutboundCallsWeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TotalOutboundConversationWeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LongestOutboundIdleWeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InboundGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.InboundGB.SuspendLayout()
        CType(Me.RegisterAgentsAsLastInboundCallCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TotalInboundCallsWeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TotalInboundConversationWeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LongestInboundIdleWeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EMailGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EMailGB.SuspendLayout()
        CType(Me.RegisterAgentsAsLastInboundEMailCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TotalEMailsWeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TotalEMailHandlingWeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LongestEMailIdleWeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FaxGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FaxGB.SuspendLayout()
        CType(Me.RegisterAgentsAsLastInboundFaxCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TotalFaxesWeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TotalFaxHandlingWeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LongestFaxIdleWeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChatGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ChatGB.SuspendLayout()
        CType(Me.RegisterAgentsAsLastWebChatCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TotalChatsWeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TotalChatHandlingWeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LongestChatIdleWeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraScrollableControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'AgentActivityGB
        '
        Me.AgentActivityGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.AgentActivityGB.Controls.Add(Me.StrategyUseAgentActivity)
        Me.AgentActivityGB.Controls.Add(Me.TotalWrapupTimeWeight)
        Me.AgentActivityGB.Controls.Add(Me.TotalWrapupTimeLBL)
        Me.AgentActivityGB.Controls.Add(Me.TotalActivityWeight)
        Me.AgentActivityGB.Controls.Add(Me.TotalActivityLBL)
        Me.AgentActivityGB.Location = New System.Drawing.Point(3, 489)
        Me.AgentActivityGB.Name = "AgentActivityGB"
        Me.AgentActivityGB.Size = New System.Drawing.Size(592, 69)
        Me.AgentActivityGB.TabIndex = 79
        Me.AgentActivityGB.Text = "!Activity"
        '
        'StrategyUseAgentActivity
        '
        Me.StrategyUseAgentActivity.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.StrategyUseAgentActivity.Appearance.Options.UseBackColor = True
        Me.StrategyUseAgentActivity.Location = New System.Drawing.Point(11, 46)
        Me.StrategyUseAgentActivity.Name = "StrategyUseAgentActivity"
        Me.StrategyUseAgentActivity.Size = New System.Drawing.Size(593, 22)
        Me.StrategyUseAgentActivity.TabIndex = 73
        Me.StrategyUseAgentActivity.UseForEMail = False
        Me.StrategyUseAgentActivity.UseForFax = False
        Me.StrategyUseAgentActivity.UseForInboundCalls = False
        Me.StrategyUseAgentActivity.UseForOutboundCalls = False
        Me.StrategyUseAgentActivity.UseForWebChat = False
        '
        'TotalWrapupTimeWeight
        '
        Me.TotalWrapupTimeWeight.EditValue = "0"
        Me.TotalWrapupTimeWeight.Location = New System.Drawing.Point(289, 24)
        Me.TotalWrapupTimeWeight.Name = "TotalWrapupTimeWeight"
        Me.TotalWrapupTimeWeight.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.TotalWrapupTimeWeight.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.TotalWrapupTimeWeight.Properties.Mask.BeepOnError = True
        Me.TotalWrapupTimeWeight.Properties.Mask.EditMask = "##"
        Me.TotalWrapupTimeWeight.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.TotalWrapupTimeWeight.Size = New System.Drawing.Size(24, 20)
        Me.TotalWrapupTimeWeight.TabIndex = 71
        '
        'TotalWrapupTimeLBL
        '
        Me.TotalWrapupTimeLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TotalWrapupTimeLBL.Appearance.Options.UseBackColor = True
        Me.TotalWrapupTimeLBL.Appearance.Options.UseTextOptions = True
        Me.TotalWrapupTimeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TotalWrapupTimeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.TotalWrapupTimeLBL.Location = New System.Drawing.Point(11, 28)
        Me.TotalWrapupTimeLBL.Name = "TotalWrapupTimeLBL"
        Me.TotalWrapupTimeLBL.Size = New System.Drawing.Size(272, 13)
        Me.TotalWrapupTimeLBL.TabIndex = 72
        Me.TotalWrapupTimeLBL.Text = "!Total Idle"
        '
        'TotalActivityWeight
        '
        Me.TotalActivityWeight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalActivityWeight.EditValue = "0"
        Me.TotalActivityWeight.Location = New System.Drawing.Point(560, 24)
        Me.TotalActivityWeight.Name = "TotalActivityWeight"
        Me.TotalActivityWeight.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.TotalActivityWeight.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.TotalActivityWeight.Properties.Mask.BeepOnError = True
        Me.TotalActivityWeight.Properties.Mask.EditMask = "##"
        Me.TotalActivityWeight.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.TotalActivityWeight.Size = New System.Drawing.Size(24, 20)
        Me.TotalActivityWeight.TabIndex = 71
        '
        'TotalActivityLBL
        '
        Me.TotalActivityLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalActivityLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TotalActivityLBL.Appearance.Options.UseBackColor = True
        Me.TotalActivityLBL.Appearance.Options.UseTextOptions = True
        Me.TotalActivityLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TotalActivityLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.TotalActivityLBL.Location = New System.Drawing.Point(323, 28)
        Me.TotalActivityLBL.Name = "TotalActivityLBL"
        Me.TotalActivityLBL.Size = New System.Drawing.Size(231, 13)
        Me.TotalActivityLBL.TabIndex = 72
        Me.TotalActivityLBL.Text = "!Total Idle"
        '
        'OutboundGB
        '
        Me.OutboundGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OutboundGB.Controls.Add(Me.RegisterAgentsAsLastOutboundCallCB)
        Me.OutboundGB.Controls.Add(Me.StrategyUseOutbound)
        Me.OutboundGB.Controls.Add(Me.TotalOutboundCallsWeight)
        Me.OutboundGB.Controls.Add(Me.TotalOutboundCallsLBL)
        Me.OutboundGB.Controls.Add(Me.TotalOutboundConversationWeight)
        Me.OutboundGB.Controls.Add(Me.TotalOutboundConversationLBL)
        Me.OutboundGB.Controls.Add(Me.LongestOutboundIdleWeight)
        Me.OutboundGB.Controls.Add(Me.LongestOutboundIdle)
        Me.OutboundGB.Location = New System.Drawing.Point(3, 100)
        Me.OutboundGB.Name = "OutboundGB"
        Me.OutboundGB.Size = New System.Drawing.Size(593, 95)
        Me.OutboundGB.TabIndex = 78
        Me.OutboundGB.Text = "!Outbound"
        '
        'RegisterAgentsAsLastOutboundCallCB
        '
        Me.RegisterAgentsAsLastOutboundCallCB.Location = New System.Drawing.Point(327, 52)
        Me.RegisterAgentsAsLastOutboundCallCB.Name = "RegisterAgentsAsLastOutboundCallCB"
        Me.RegisterAgentsAsLastOutboundCallCB.Properties.Caption = "RegisterAgentsAsLastOutboundCall"
        Me.RegisterAgentsAsLastOutboundCallCB.Size = New System.Drawing.Size(273, 20)
        Me.RegisterAgentsAsLastOutboundCallCB.TabIndex = 77
        '
        'StrategyUseOutbound
        '
        Me.StrategyUseOutbound.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.StrategyUseOutbound.Appearance.Options.UseBackColor = True
        Me.StrategyUseOutbound.Location = New System.Drawing.Point(11, 72)
        Me.StrategyUseOutbound.Name = "StrategyUseOutbound"
        Me.StrategyUseOutbound.Size = New System.Drawing.Size(593, 22)
        Me.StrategyUseOutbound.TabIndex = 75
        Me.StrategyUseOutbound.UseForEMail = False
        Me.StrategyUseOutbound.UseForFax = False
        Me.StrategyUseOutbound.UseForInboundCalls = False
        Me.StrategyUseOutbound.UseForOutboundCalls = False
        Me.StrategyUseOutbound.UseForWebChat = False
        '
        'TotalOutboundCallsWeight
        '
        Me.TotalOutboundCallsWeight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalOutboundCallsWeight.EditValue = "0"
        Me.TotalOutboundCallsWeight.Location = New System.Drawing.Point(561, 24)
        Me.TotalOutboundCallsWeight.Name = "TotalOutboundCallsWeight"
        Me.TotalOutboundCallsWeight.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.TotalOutboundCallsWeight.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.TotalOutboundCallsWeight.Properties.Mask.BeepOnError = True
        Me.TotalOutboundCallsWeight.Properties.Mask.EditMask = "##"
        Me.TotalOutboundCallsWeight.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.TotalOutboundCallsWeight.Size = New System.Drawing.Size(24, 20)
        Me.TotalOutboundCallsWeight.TabIndex = 73
        '
        'TotalOutboundCallsLBL
        '
        Me.TotalOutboundCallsLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalOutboundCallsLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TotalOutboundCallsLBL.Appearance.Options.UseBackColor = True
        Me.TotalOutboundCallsLBL.Appearance.Options.UseTextOptions = True
        Me.TotalOutboundCallsLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TotalOutboundCallsLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.TotalOutboundCallsLBL.Location = New System.Drawing.Point(323, 28)
        Me.TotalOutboundCallsLBL.Name = "TotalOutboundCallsLBL"
        Me.TotalOutboundCallsLBL.Size = New System.Drawing.Size(232, 13)
        Me.TotalOutboundCallsLBL.TabIndex = 74
        Me.TotalOutboundCallsLBL.Text = "!Total Calls"
        '
        'TotalOutboundConversationWeight
        '
        Me.TotalOutboundConversationWeight.EditValue = "0"
        Me.TotalOutboundConversationWeight.Location = New System.Drawing.Point(289, 51)
        Me.TotalOutboundConversationWeight.Name = "TotalOutboundConversationWeight"
        Me.TotalOutboundConversationWeight.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.TotalOutboundConversationWeight.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.TotalOutboundConversationWeight.Properties.Mask.BeepOnError = True
        Me.TotalOutboundConversationWeight.Properties.Mask.EditMask = "##"
        Me.TotalOutboundConversationWeight.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.TotalOutboundConversationWeight.Size = New System.Drawing.Size(24, 20)
        Me.TotalOutboundConversationWeight.TabIndex = 69
        '
        'TotalOutboundConversationLBL
        '
        Me.TotalOutboundConversationLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TotalOutboundConversationLBL.Appearance.Options.UseBackColor = True
        Me.TotalOutboundConversationLBL.Appearance.Options.UseTextOptions = True
        Me.TotalOutboundConversationLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TotalOutboundConversationLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.TotalOutboundConversationLBL.Location = New System.Drawing.Point(11, 53)
        Me.TotalOutboundConversationLBL.Name = "TotalOutboundConversationLBL"
        Me.TotalOutboundConversationLBL.Size = New System.Drawing.Size(272, 13)
        Me.TotalOutboundConversationLBL.TabIndex = 70
        Me.TotalOutboundConversationLBL.Text = "!Total Conversation"
        '
        'LongestOutboundIdleWeight
        '
        Me.LongestOutboundIdleWeight.EditValue = "0"
        Me.LongestOutboundIdleWeight.Location = New System.Drawing.Point(289, 24)
        Me.LongestOutboundIdleWeight.Name = "LongestOutboundIdleWeight"
        Me.LongestOutboundIdleWeight.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LongestOutboundIdleWeight.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.LongestOutboundIdleWeight.Properties.Mask.BeepOnError = True
        Me.LongestOutboundIdleWeight.Properties.Mask.EditMask = "##"
        Me.LongestOutboundIdleWeight.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.LongestOutboundIdleWeight.Size = New System.Drawing.Size(24, 20)
        Me.LongestOutboundIdleWeight.TabIndex = 67
        '
        'LongestOutboundIdle
        '
        Me.LongestOutboundIdle.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LongestOutboundIdle.Appearance.Options.UseBackColor = True
        Me.LongestOutboundIdle.Appearance.Options.UseTextOptions = True
        Me.LongestOutboundIdle.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LongestOutboundIdle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.LongestOutboundIdle.Location = New System.Drawing.Point(11, 28)
        Me.LongestOutboundIdle.Name = "LongestOutboundIdle"
        Me.LongestOutboundIdle.Size = New System.Drawing.Size(272, 13)
        Me.LongestOutboundIdle.TabIndex = 68
        Me.LongestOutboundIdle.Text = "!Longest Idle"
        '
        'InboundGB
        '
        Me.InboundGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InboundGB.Controls.Add(Me.RegisterAgentsAsLastInboundCallCB)
        Me.InboundGB.Controls.Add(Me.StrategyUseInbound)
        Me.InboundGB.Controls.Add(Me.TotalInboundCallsWeight)
        Me.InboundGB.Controls.Add(Me.TotalInboundCallsLBL)
        Me.InboundGB.Controls.Add(Me.TotalInboundConversationWeight)
        Me.InboundGB.Controls.Add(Me.TotalInboundConversationLBL)
        Me.InboundGB.Controls.Add(Me.LongestInboundIdleWeight)
        Me.InboundGB.Controls.Add(Me.LongestInboundIdleLBL)
        Me.InboundGB.Location = New System.Drawing.Point(3, 3)
        Me.InboundGB.Name = "InboundGB"
        Me.InboundGB.Size = New System.Drawing.Size(593, 95)
        Me.InboundGB.TabIndex = 77
        Me.InboundGB.Text = "!Inbound"
        '
        'RegisterAgentsAsLastInboundCallCB
        '
        Me.RegisterAgentsAsLastInboundCallCB.Location = New System.Drawing.Point(327, 52)
        Me.RegisterAgentsAsLastInboundCallCB.Name = "RegisterAgentsAsLastInboundCallCB"
        Me.RegisterAgentsAsLastInboundCallCB.Properties.Caption = "RegisterAgentsAsLastInboundCall"
        Me.RegisterAgentsAsLastInboundCallCB.Size = New System.Drawing.Size(273, 20)
        Me.RegisterAgentsAsLastInboundCallCB.TabIndex = 76
        '
        'StrategyUseInbound
        '
        Me.StrategyUseInbound.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.StrategyUseInbound.Appearance.Options.UseBackColor = True
        Me.StrategyUseInbound.Location = New System.Drawing.Point(11, 72)
        Me.StrategyUseInbound.Name = "StrategyUseInbound"
        Me.StrategyUseInbound.Size = New System.Drawing.Size(593, 22)
        Me.StrategyUseInbound.TabIndex = 75
        Me.StrategyUseInbound.UseForEMail = False
        Me.StrategyUseInbound.UseForFax = False
        Me.StrategyUseInbound.UseForInboundCalls = False
        Me.StrategyUseInbound.UseForOutboundCalls = False
        Me.StrategyUseInbound.UseForWebChat = False
        '
        'TotalInboundCallsWeight
        '
        Me.TotalInboundCallsWeight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalInboundCallsWeight.EditValue = "0"
        Me.TotalInboundCallsWeight.Location = New System.Drawing.Point(561, 25)
        Me.TotalInboundCallsWeight.Name = "TotalInboundCallsWeight"
        Me.TotalInboundCallsWeight.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.TotalInboundCallsWeight.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.TotalInboundCallsWeight.Properties.Mask.BeepOnError = True
        Me.TotalInboundCallsWeight.Properties.Mask.EditMask = "##"
        Me.TotalInboundCallsWeight.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.TotalInboundCallsWeight.Size = New System.Drawing.Size(24, 20)
        Me.TotalInboundCallsWeight.TabIndex = 73
        '
        'TotalInboundCallsLBL
        '
        Me.TotalInboundCallsLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalInboundCallsLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TotalInboundCallsLBL.Appearance.Options.UseBackColor = True
        Me.TotalInboundCallsLBL.Appearance.Options.UseTextOptions = True
        Me.TotalInboundCallsLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TotalInboundCallsLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.TotalInboundCallsLBL.Location = New System.Drawing.Point(323, 29)
        Me.TotalInboundCallsLBL.Name = "TotalInboundCallsLBL"
        Me.TotalInboundCallsLBL.Size = New System.Drawing.Size(232, 13)
        Me.TotalInboundCallsLBL.TabIndex = 74
        Me.TotalInboundCallsLBL.Text = "!Total Calls"
        '
        'TotalInboundConversationWeight
        '
        Me.TotalInboundConversationWeight.EditValue = "0"
        Me.TotalInboundConversationWeight.Location = New System.Drawing.Point(289, 51)
        Me.TotalInboundConversationWeight.Name = "TotalInboundConversationWeight"
        Me.TotalInboundConversationWeight.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.TotalInboundConversationWeight.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.TotalInboundConversationWeight.Properties.Mask.BeepOnError = True
        Me.TotalInboundConversationWeight.Properties.Mask.EditMask = "##"
        Me.TotalInboundConversationWeight.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.TotalInboundConversationWeight.Size = New System.Drawing.Size(24, 20)
        Me.TotalInboundConversationWeight.TabIndex = 69
        '
        'TotalInboundConversationLBL
        '
        Me.TotalInboundConversationLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TotalInboundConversationLBL.Appearance.Options.UseBackColor = True
        Me.TotalInboundConversationLBL.Appearance.Options.UseTextOptions = True
        Me.TotalInboundConversationLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TotalInboundConversationLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.TotalInboundConversationLBL.Location = New System.Drawing.Point(11, 54)
        Me.TotalInboundConversationLBL.Name = "TotalInboundConversationLBL"
        Me.TotalInboundConversationLBL.Size = New System.Drawing.Size(272, 13)
        Me.TotalInboundConversationLBL.TabIndex = 70
        Me.TotalInboundConversationLBL.Text = "!Total Conversation"
        '
        'LongestInboundIdleWeight
        '
        Me.LongestInboundIdleWeight.EditValue = "0"
        Me.LongestInboundIdleWeight.Location = New System.Drawing.Point(289, 25)
        Me.LongestInboundIdleWeight.Name = "LongestInboundIdleWeight"
        Me.LongestInboundIdleWeight.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LongestInboundIdleWeight.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.LongestInboundIdleWeight.Properties.Mask.BeepOnError = True
        Me.LongestInboundIdleWeight.Properties.Mask.EditMask = "##"
        Me.LongestInboundIdleWeight.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.LongestInboundIdleWeight.Size = New System.Drawing.Size(24, 20)
        Me.LongestInboundIdleWeight.TabIndex = 67
        '
        'LongestInboundIdleLBL
        '
        Me.LongestInboundIdleLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LongestInboundIdleLBL.Appearance.Options.UseBackColor = True
        Me.LongestInboundIdleLBL.Appearance.Options.UseTextOptions = True
        Me.LongestInboundIdleLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LongestInboundIdleLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.LongestInboundIdleLBL.Location = New System.Drawing.Point(11, 29)
        Me.LongestInboundIdleLBL.Name = "LongestInboundIdleLBL"
        Me.LongestInboundIdleLBL.Size = New System.Drawing.Size(272, 13)
        Me.LongestInboundIdleLBL.TabIndex = 68
        Me.LongestInboundIdleLBL.Text = "!Longest Idle"
        '
        'EMailGB
        '
        Me.EMailGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMailGB.Controls.Add(Me.RegisterAgentsAsLastInboundEMailCB)
        Me.EMailGB.Controls.Add(Me.StrategyUseEMail)
        Me.EMailGB.Controls.Add(Me.TotalEMailsWeight)
        Me.EMailGB.Controls.Add(Me.TotalEMailsLBL)
        Me.EMailGB.Controls.Add(Me.TotalEMailHandlingWeight)
        Me.EMailGB.Controls.Add(Me.TotalEMailHandlingLBL)
        Me.EMailGB.Controls.Add(Me.LongestEMailIdleWeight)
        Me.EMailGB.Controls.Add(Me.LongestEMailIdleLBL)
        Me.EMailGB.Location = New System.Drawing.Point(3, 295)
        Me.EMailGB.Name = "EMailGB"
        Me.EMailGB.Size = New System.Drawing.Size(593, 95)
        Me.EMailGB.TabIndex = 81
        Me.EMailGB.Text = "!EMail"
        '
        'RegisterAgentsAsLastInboundEMailCB
        '
        Me.RegisterAgentsAsLastInboundEMailCB.Location = New System.Drawing.Point(327, 52)
        Me.RegisterAgentsAsLastInboundEMailCB.Name = "RegisterAgentsAsLastInboundEMailCB"
        Me.RegisterAgentsAsLastInboundEMailCB.Properties.Caption = "RegisterAgentsAsLastInboundEMail"
        Me.RegisterAgentsAsLastInboundEMailCB.Size = New System.Drawing.Size(273, 20)
        Me.RegisterAgentsAsLastInboundEMailCB.TabIndex = 78
        '
        'StrategyUseEMail
        '
        Me.StrategyUseEMail.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.StrategyUseEMail.Appearance.Options.UseBackColor = True
        Me.StrategyUseEMail.Location = New System.Drawing.Point(11, 72)
        Me.StrategyUseEMail.Name = "StrategyUseEMail"
        Me.StrategyUseEMail.Size = New System.Drawing.Size(593, 22)
        Me.StrategyUseEMail.TabIndex = 75
        Me.StrategyUseEMail.UseForEMail = False
        Me.StrategyUseEMail.UseForFax = False
        Me.StrategyUseEMail.UseForInboundCalls = False
        Me.StrategyUseEMail.UseForOutboundCalls = False
        Me.StrategyUseEMail.UseForWebChat = False
        '
        'TotalEMailsWeight
        '
        Me.TotalEMailsWeight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalEMailsWeight.EditValue = "0"
        Me.TotalEMailsWeight.Location = New System.Drawing.Point(561, 24)
        Me.TotalEMailsWeight.Name = "TotalEMailsWeight"
        Me.TotalEMailsWeight.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.TotalEMailsWeight.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.TotalEMailsWeight.Properties.Mask.BeepOnError = True
        Me.TotalEMailsWeight.Properties.Mask.EditMask = "##"
        Me.TotalEMailsWeight.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.TotalEMailsWeight.Size = New System.Drawing.Size(24, 20)
        Me.TotalEMailsWeight.TabIndex = 73
        '
        'TotalEMailsLBL
        '
        Me.TotalEMailsLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalEMailsLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TotalEMailsLBL.Appearance.Options.UseBackColor = True
        Me.TotalEMailsLBL.Appearance.Options.UseTextOptions = True
        Me.TotalEMailsLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TotalEMailsLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.TotalEMailsLBL.Location = New System.Drawing.Point(323, 28)
        Me.TotalEMailsLBL.Name = "TotalEMailsLBL"
        Me.TotalEMailsLBL.Size = New System.Drawing.Size(232, 13)
        Me.TotalEMailsLBL.TabIndex = 74
        Me.TotalEMailsLBL.Text = "!Total Calls"
        '
        'TotalEMailHandlingWeight
        '
        Me.TotalEMailHandlingWeight.EditValue = "0"
        Me.TotalEMailHandlingWeight.Location = New System.Drawing.Point(289, 51)
        Me.TotalEMailHandlingWeight.Name = "TotalEMailHandlingWeight"
        Me.TotalEMailHandlingWeight.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.TotalEMailHandlingWeight.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.TotalEMailHandlingWeight.Properties.Mask.BeepOnError = True
        Me.TotalEMailHandlingWeight.Properties.Mask.EditMask = "##"
        Me.TotalEMailHandlingWeight.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.TotalEMailHandlingWeight.Size = New System.Drawing.Size(24, 20)
        Me.TotalEMailHandlingWeight.TabIndex = 69
        '
        'TotalEMailHandlingLBL
        '
        Me.TotalEMailHandlingLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TotalEMailHandlingLBL.Appearance.Options.UseBackColor = True
        Me.TotalEMailHandlingLBL.Appearance.Options.UseTextOptions = True
        Me.TotalEMailHandlingLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TotalEMailHandlingLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.TotalEMailHandlingLBL.Location = New System.Drawing.Point(11, 53)
        Me.TotalEMailHandlingLBL.Name = "TotalEMailHandlingLBL"
        Me.TotalEMailHandlingLBL.Size = New System.Drawing.Size(272, 13)
        Me.TotalEMailHandlingLBL.TabIndex = 70
        Me.TotalEMailHandlingLBL.Text = "!Total Conversation"
        '
        'LongestEMailIdleWeight
        '
        Me.LongestEMailIdleWeight.EditValue = "0"
        Me.LongestEMailIdleWeight.Location = New System.Drawing.Point(289, 24)
        Me.LongestEMailIdleWeight.Name = "LongestEMailIdleWeight"
        Me.LongestEMailIdleWeight.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LongestEMailIdleWeight.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.LongestEMailIdleWeight.Properties.Mask.BeepOnError = True
        Me.LongestEMailIdleWeight.Properties.Mask.EditMask = "##"
        Me.LongestEMailIdleWeight.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.LongestEMailIdleWeight.Size = New System.Drawing.Size(24, 20)
        Me.LongestEMailIdleWeight.TabIndex = 67
        '
        'LongestEMailIdleLBL
        '
        Me.LongestEMailIdleLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LongestEMailIdleLBL.Appearance.Options.UseBackColor = True
        Me.LongestEMailIdleLBL.Appearance.Options.UseTextOptions = True
        Me.LongestEMailIdleLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LongestEMailIdleLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.LongestEMailIdleLBL.Location = New System.Drawing.Point(11, 28)
        Me.LongestEMailIdleLBL.Name = "LongestEMailIdleLBL"
        Me.LongestEMailIdleLBL.Size = New System.Drawing.Size(272, 13)
        Me.LongestEMailIdleLBL.TabIndex = 68
        Me.LongestEMailIdleLBL.Text = "!Longest Idle"
        '
        'FaxGB
        '
        Me.FaxGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FaxGB.Controls.Add(Me.RegisterAgentsAsLastInboundFaxCB)
        Me.FaxGB.Controls.Add(Me.StrategyUseFax)
        Me.FaxGB.Controls.Add(Me.TotalFaxesWeight)
        Me.FaxGB.Controls.Add(Me.TotalFaxesLBL)
        Me.FaxGB.Controls.Add(Me.TotalFaxHandlingWeight)
        Me.FaxGB.Controls.Add(Me.TotalFaxHandlingLBL)
        Me.FaxGB.Controls.Add(Me.LongestFaxIdleWeight)
        Me.FaxGB.Controls.Add(Me.LongestFaxIdleLBL)
        Me.FaxGB.Location = New System.Drawing.Point(3, 197)
        Me.FaxGB.Name = "FaxGB"
        Me.FaxGB.Size = New System.Drawing.Size(593, 96)
        Me.FaxGB.TabIndex = 80
        Me.FaxGB.Text = "!Fax"
        '
        'RegisterAgentsAsLastInboundFaxCB
        '
        Me.RegisterAgentsAsLastInboundFaxCB.Location = New System.Drawing.Point(327, 52)
        Me.RegisterAgentsAsLastInboundFaxCB.Name = "RegisterAgentsAsLastInboundFaxCB"
        Me.RegisterAgentsAsLastInboundFaxCB.Properties.Caption = "RegisterAgentsAsLastInboundFax"
        Me.RegisterAgentsAsLastInboundFaxCB.Size = New System.Drawing.Size(273, 20)
        Me.RegisterAgentsAsLastInboundFaxCB.TabIndex = 77
        '
        'StrategyUseFax
        '
        Me.StrategyUseFax.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.StrategyUseFax.Appearance.Options.UseBackColor = True
        Me.StrategyUseFax.Location = New System.Drawing.Point(11, 73)
        Me.StrategyUseFax.Name = "StrategyUseFax"
        Me.StrategyUseFax.Size = New System.Drawing.Size(593, 22)
        Me.StrategyUseFax.TabIndex = 75
        Me.StrategyUseFax.UseForEMail = False
        Me.StrategyUseFax.UseForFax = False
        Me.StrategyUseFax.UseForInboundCalls = False
        Me.StrategyUseFax.UseForOutboundCalls = False
        Me.StrategyUseFax.UseForWebChat = False
        '
        'TotalFaxesWeight
        '
        Me.TotalFaxesWeight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalFaxesWeight.EditValue = "0"
        Me.TotalFaxesWeight.Location = New System.Drawing.Point(561, 25)
        Me.TotalFaxesWeight.Name = "TotalFaxesWeight"
        Me.TotalFaxesWeight.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.TotalFaxesWeight.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.TotalFaxesWeight.Properties.Mask.BeepOnError = True
        Me.TotalFaxesWeight.Properties.Mask.EditMask = "##"
        Me.TotalFaxesWeight.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.TotalFaxesWeight.Size = New System.Drawing.Size(24, 20)
        Me.TotalFaxesWeight.TabIndex = 73
        '
        'TotalFaxesLBL
        '
        Me.TotalFaxesLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalFaxesLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TotalFaxesLBL.Appearance.Options.UseBackColor = True
        Me.TotalFaxesLBL.Appearance.Options.UseTextOptions = True
        Me.TotalFaxesLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TotalFaxesLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.TotalFaxesLBL.Location = New System.Drawing.Point(323, 29)
        Me.TotalFaxesLBL.Name = "TotalFaxesLBL"
        Me.TotalFaxesLBL.Size = New System.Drawing.Size(232, 13)
        Me.TotalFaxesLBL.TabIndex = 74
        Me.TotalFaxesLBL.Text = "!Total Calls"
        '
        'TotalFaxHandlingWeight
        '
        Me.TotalFaxHandlingWeight.EditValue = "0"
        Me.TotalFaxHandlingWeight.Location = New System.Drawing.Point(289, 51)
        Me.TotalFaxHandlingWeight.Name = "TotalFaxHandlingWeight"
        Me.TotalFaxHandlingWeight.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.TotalFaxHandlingWeight.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.TotalFaxHandlingWeight.Properties.Mask.BeepOnError = True
        Me.TotalFaxHandlingWeight.Properties.Mask.EditMask = "##"
        Me.TotalFaxHandlingWeight.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.TotalFaxHandlingWeight.Size = New System.Drawing.Size(24, 20)
        Me.TotalFaxHandlingWeight.TabIndex = 69
        '
        'TotalFaxHandlingLBL
        '
        Me.TotalFaxHandlingLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TotalFaxHandlingLBL.Appearance.Options.UseBackColor = True
        Me.TotalFaxHandlingLBL.Appearance.Options.UseTextOptions = True
        Me.TotalFaxHandlingLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TotalFaxHandlingLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.TotalFaxHandlingLBL.Location = New System.Drawing.Point(11, 54)
        Me.TotalFaxHandlingLBL.Name = "TotalFaxHandlingLBL"
        Me.TotalFaxHandlingLBL.Size = New System.Drawing.Size(272, 13)
        Me.TotalFaxHandlingLBL.TabIndex = 70
        Me.TotalFaxHandlingLBL.Text = "!Total Conversation"
        '
        'LongestFaxIdleWeight
        '
        Me.LongestFaxIdleWeight.EditValue = "0"
        Me.LongestFaxIdleWeight.Location = New System.Drawing.Point(289, 25)
        Me.LongestFaxIdleWeight.Name = "LongestFaxIdleWeight"
        Me.LongestFaxIdleWeight.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LongestFaxIdleWeight.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.LongestFaxIdleWeight.Properties.Mask.BeepOnError = True
        Me.LongestFaxIdleWeight.Properties.Mask.EditMask = "##"
        Me.LongestFaxIdleWeight.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.LongestFaxIdleWeight.Size = New System.Drawing.Size(24, 20)
        Me.LongestFaxIdleWeight.TabIndex = 67
        '
        'LongestFaxIdleLBL
        '
        Me.LongestFaxIdleLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LongestFaxIdleLBL.Appearance.Options.UseBackColor = True
        Me.LongestFaxIdleLBL.Appearance.Options.UseTextOptions = True
        Me.LongestFaxIdleLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LongestFaxIdleLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.LongestFaxIdleLBL.Location = New System.Drawing.Point(11, 29)
        Me.LongestFaxIdleLBL.Name = "LongestFaxIdleLBL"
        Me.LongestFaxIdleLBL.Size = New System.Drawing.Size(272, 13)
        Me.LongestFaxIdleLBL.TabIndex = 68
        Me.LongestFaxIdleLBL.Text = "!Longest Idle"
        '
        'ChatGB
        '
        Me.ChatGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChatGB.Controls.Add(Me.RegisterAgentsAsLastWebChatCB)
        Me.ChatGB.Controls.Add(Me.StrategyUseChat)
        Me.ChatGB.Controls.Add(Me.TotalChatsWeight)
        Me.ChatGB.Controls.Add(Me.TotalChatsLBL)
        Me.ChatGB.Controls.Add(Me.TotalChatHandlingWeight)
        Me.ChatGB.Controls.Add(Me.TotalChatHandlingLBL)
        Me.ChatGB.Controls.Add(Me.LongestChatIdleWeight)
        Me.ChatGB.Controls.Add(Me.LongestChatIdleLBL)
        Me.ChatGB.Location = New System.Drawing.Point(3, 392)
        Me.ChatGB.Name = "ChatGB"
        Me.ChatGB.Size = New System.Drawing.Size(593, 95)
        Me.ChatGB.TabIndex = 82
        Me.ChatGB.Text = "!Chat"
        '
        'RegisterAgentsAsLastWebChatCB
        '
        Me.RegisterAgentsAsLastWebChatCB.Location = New System.Drawing.Point(327, 52)
        Me.RegisterAgentsAsLastWebChatCB.Name = "RegisterAgentsAsLastWebChatCB"
        Me.RegisterAgentsAsLastWebChatCB.Properties.Caption = "RegisterAgentsAsLastInboundEMail"
        Me.RegisterAgentsAsLastWebChatCB.Size = New System.Drawing.Size(273, 20)
        Me.RegisterAgentsAsLastWebChatCB.TabIndex = 78
        '
        'StrategyUseChat
        '
        Me.StrategyUseChat.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.StrategyUseChat.Appearance.Options.UseBackColor = True
        Me.StrategyUseChat.Location = New System.Drawing.Point(11, 72)
        Me.StrategyUseChat.Name = "StrategyUseChat"
        Me.StrategyUseChat.Size = New System.Drawing.Size(593, 22)
        Me.StrategyUseChat.TabIndex = 75
        Me.StrategyUseChat.UseForEMail = False
        Me.StrategyUseChat.UseForFax = False
        Me.StrategyUseChat.UseForInboundCalls = False
        Me.StrategyUseChat.UseForOutboundCalls = False
        Me.StrategyUseChat.UseForWebChat = False
        '
        'TotalChatsWeight
        '
        Me.TotalChatsWeight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalChatsWeight.EditValue = "0"
        Me.TotalChatsWeight.Location = New System.Drawing.Point(561, 24)
        Me.TotalChatsWeight.Name = "TotalChatsWeight"
        Me.TotalChatsWeight.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.TotalChatsWeight.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.TotalChatsWeight.Properties.Mask.BeepOnError = True
        Me.TotalChatsWeight.Properties.Mask.EditMask = "##"
        Me.TotalChatsWeight.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.TotalChatsWeight.Size = New System.Drawing.Size(24, 20)
        Me.TotalChatsWeight.TabIndex = 73
        '
        'TotalChatsLBL
        '
        Me.TotalChatsLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalChatsLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TotalChatsLBL.Appearance.Options.UseBackColor = True
        Me.TotalChatsLBL.Appearance.Options.UseTextOptions = True
        Me.TotalChatsLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TotalChatsLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.TotalChatsLBL.Location = New System.Drawing.Point(323, 28)
        Me.TotalChatsLBL.Name = "TotalChatsLBL"
        Me.TotalChatsLBL.Size = New System.Drawing.Size(232, 13)
        Me.TotalChatsLBL.TabIndex = 74
        Me.TotalChatsLBL.Text = "!Total Calls"
        '
        'TotalChatHandlingWeight
        '
        Me.TotalChatHandlingWeight.EditValue = "0"
        Me.TotalChatHandlingWeight.Location = New System.Drawing.Point(289, 51)
        Me.TotalChatHandlingWeight.Name = "TotalChatHandlingWeight"
        Me.TotalChatHandlingWeight.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.TotalChatHandlingWeight.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.TotalChatHandlingWeight.Properties.Mask.BeepOnError = True
        Me.TotalChatHandlingWeight.Properties.Mask.EditMask = "##"
        Me.TotalChatHandlingWeight.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.TotalChatHandlingWeight.Size = New System.Drawing.Size(24, 20)
        Me.TotalChatHandlingWeight.TabIndex = 69
        '
        'TotalChatHandlingLBL
        '
        Me.TotalChatHandlingLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TotalChatHandlingLBL.Appearance.Options.UseBackColor = True
        Me.TotalChatHandlingLBL.Appearance.Options.UseTextOptions = True
        Me.TotalChatHandlingLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TotalChatHandlingLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.TotalChatHandlingLBL.Location = New System.Drawing.Point(11, 53)
        Me.TotalChatHandlingLBL.Name = "TotalChatHandlingLBL"
        Me.TotalChatHandlingLBL.Size = New System.Drawing.Size(272, 13)
        Me.TotalChatHandlingLBL.TabIndex = 70
        Me.TotalChatHandlingLBL.Text = "!Total Conversation"
        '
        'LongestChatIdleWeight
        '
        Me.LongestChatIdleWeight.EditValue = "0"
        Me.LongestChatIdleWeight.Location = New System.Drawing.Point(289, 24)
        Me.LongestChatIdleWeight.Name = "LongestChatIdleWeight"
        Me.LongestChatIdleWeight.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LongestChatIdleWeight.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.LongestChatIdleWeight.Properties.Mask.BeepOnError = True
        Me.LongestChatIdleWeight.Properties.Mask.EditMask = "##"
        Me.LongestChatIdleWeight.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.LongestChatIdleWeight.Size = New System.Drawing.Size(24, 20)
        Me.LongestChatIdleWeight.TabIndex = 67
        '
        'LongestChatIdleLBL
        '
        Me.LongestChatIdleLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LongestChatIdleLBL.Appearance.Options.UseBackColor = True
        Me.LongestChatIdleLBL.Appearance.Options.UseTextOptions = True
        Me.LongestChatIdleLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LongestChatIdleLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.LongestChatIdleLBL.Location = New System.Drawing.Point(11, 28)
        Me.LongestChatIdleLBL.Name = "LongestChatIdleLBL"
        Me.LongestChatIdleLBL.Size = New System.Drawing.Size(272, 13)
        Me.LongestChatIdleLBL.TabIndex = 68
        Me.LongestChatIdleLBL.Text = "!Longest Idle"
        '
        'XtraScrollableControl1
        '
        Me.XtraScrollableControl1.Controls.Add(Me.InboundGB)
        Me.XtraScrollableControl1.Controls.Add(Me.FaxGB)
        Me.XtraScrollableControl1.Controls.Add(Me.ChatGB)
        Me.XtraScrollableControl1.Controls.Add(Me.AgentActivityGB)
        Me.XtraScrollableControl1.Controls.Add(Me.OutboundGB)
        Me.XtraScrollableControl1.Controls.Add(Me.EMailGB)
        Me.XtraScrollableControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraScrollableControl1.Location = New System.Drawing.Point(0, 0)
        Me.XtraScrollableControl1.Name = "XtraScrollableControl1"
        Me.XtraScrollableControl1.Size = New System.Drawing.Size(599, 565)
        Me.XtraScrollableControl1.TabIndex = 83
        '
        'DistributionStrategyBaseControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.XtraScrollableControl1)
        Me.Name = "DistributionStrategyBaseControl"
        Me.Size = New System.Drawing.Size(599, 565)
        CType(Me.AgentActivityGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AgentActivityGB.ResumeLayout(False)
        CType(Me.TotalWrapupTimeWeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TotalActivityWeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OutboundGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OutboundGB.ResumeLayout(False)
        CType(Me.RegisterAgentsAsLastOutboundCallCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TotalOutboundCallsWeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TotalOutboundConversationWeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LongestOutboundIdleWeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InboundGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.InboundGB.ResumeLayout(False)
        CType(Me.RegisterAgentsAsLastInboundCallCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TotalInboundCallsWeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TotalInboundConversationWeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LongestInboundIdleWeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EMailGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EMailGB.ResumeLayout(False)
        CType(Me.RegisterAgentsAsLastInboundEMailCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TotalEMailsWeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TotalEMailHandlingWeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LongestEMailIdleWeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FaxGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FaxGB.ResumeLayout(False)
        CType(Me.RegisterAgentsAsLastInboundFaxCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TotalFaxesWeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TotalFaxHandlingWeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LongestFaxIdleWeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChatGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ChatGB.ResumeLayout(False)
        CType(Me.RegisterAgentsAsLastWebChatCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TotalChatsWeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TotalChatHandlingWeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LongestChatIdleWeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraScrollableControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents AgentActivityGB As DevExpress.XtraEditors.GroupControl
    Private WithEvents TotalWrapupTimeWeight As DevExpress.XtraEditors.TextEdit
    Private WithEvents TotalWrapupTimeLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents TotalActivityWeight As DevExpress.XtraEditors.TextEdit
    Private WithEvents TotalActivityLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents OutboundGB As DevExpress.XtraEditors.GroupControl
    Private WithEvents TotalOutboundCallsWeight As DevExpress.XtraEditors.TextEdit
    Private WithEvents TotalOutboundCallsLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents TotalOutboundConversationWeight As DevExpress.XtraEditors.TextEdit
    Private WithEvents TotalOutboundConversationLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents LongestOutboundIdleWeight As DevExpress.XtraEditors.TextEdit
    Private WithEvents LongestOutboundIdle As DevExpress.XtraEditors.LabelControl
    Private WithEvents InboundGB As DevExpress.XtraEditors.GroupControl
    Private WithEvents TotalInboundCallsWeight As DevExpress.XtraEditors.TextEdit
    Private WithEvents TotalInboundCallsLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents TotalInboundConversationWeight As DevExpress.XtraEditors.TextEdit
    Private WithEvents TotalInboundConversationLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents LongestInboundIdleWeight As DevExpress.XtraEditors.TextEdit
    Private WithEvents LongestInboundIdleLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents EMailGB As DevExpress.XtraEditors.GroupControl
    Private WithEvents TotalEMailsWeight As DevExpress.XtraEditors.TextEdit
    Private WithEvents TotalEMailsLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents TotalEMailHandlingWeight As DevExpress.XtraEditors.TextEdit
    Private WithEvents TotalEMailHandlingLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents LongestEMailIdleWeight As DevExpress.XtraEditors.TextEdit
    Private WithEvents LongestEMailIdleLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents FaxGB As DevExpress.XtraEditors.GroupControl
    Private WithEvents TotalFaxesWeight As DevExpress.XtraEditors.TextEdit
    Private WithEvents TotalFaxesLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents TotalFaxHandlingWeight As DevExpress.XtraEditors.TextEdit
    Private WithEvents TotalFaxHandlingLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents LongestFaxIdleWeight As DevExpress.XtraEditors.TextEdit
    Private WithEvents LongestFaxIdleLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents StrategyUseOutbound As myCCControls.StrategyUseControl
    Private WithEvents StrategyUseInbound As myCCControls.StrategyUseControl
    Private WithEvents StrategyUseFax As myCCControls.StrategyUseControl
    Private WithEvents StrategyUseAgentActivity As myCCControls.StrategyUseControl
    Private WithEvents StrategyUseEMail As myCCControls.StrategyUseControl
    Friend WithEvents RegisterAgentsAsLastInboundCallCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents RegisterAgentsAsLastOutboundCallCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents RegisterAgentsAsLastInboundFaxCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents RegisterAgentsAsLastInboundEMailCB As DevExpress.XtraEditors.CheckEdit
    Private WithEvents ChatGB As DevExpress.XtraEditors.GroupControl
    Friend WithEvents RegisterAgentsAsLastWebChatCB As DevExpress.XtraEditors.CheckEdit
    Private WithEvents StrategyUseChat As myCCControls.StrategyUseControl
    Private WithEvents TotalChatsWeight As DevExpress.XtraEditors.TextEdit
    Private WithEvents TotalChatsLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents TotalChatHandlingWeight As DevExpress.XtraEditors.TextEdit
    Private WithEvents TotalChatHandlingLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents LongestChatIdleWeight As DevExpress.XtraEditors.TextEdit
    Private WithEvents LongestChatIdleLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents XtraScrollableControl1 As DevExpress.XtraEditors.XtraScrollableControl
End Class
