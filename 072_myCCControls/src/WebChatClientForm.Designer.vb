Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon

Partial Public Class WebChatClientForm

    Friend WithEvents ACW_Timer As System.Windows.Forms.Timer

    ''' <summary>
    ''' The chat window's controls: the ribbon on top, the comments grid and the status bar at the
    ''' bottom, and between them the feed above the agent's text on the left, the boilerplates and
    ''' tickets on the right. TranslateUI runs this again on a cleared form.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ACW_Timer = New System.Windows.Forms.Timer(Me.components)
        Me.MainRibbon = New RibbonControl()
        Me.CommentBarButtonItem = New BarButtonItem()
        Dim ReviewRibbonPage As New DevExpress.XtraRichEdit.UI.ReviewRibbonPage()
        Me.RibbonPageGroup1 = New RibbonPageGroup()
        Me.RichEditBar = New DevExpress.XtraRichEdit.UI.RichEditBarController()
        Me.SpellChecker = New DevExpress.XtraSpellChecker.SpellChecker()
        Me.BarManager = New BarManager(Me.components)
        Me.ChatStatusBar = New Bar()
        Me.Customer_BarText = New BarStaticItem()
        Me.Skill_BarText = New BarStaticItem()
        Me.Language_BarText = New BarStaticItem()
        Me.LastReceived_BarText = New BarStaticItem()
        Me.LastSend_BarText = New BarStaticItem()
        Me.HorizontalSplitterControl = New DevExpress.XtraEditors.SplitContainerControl()
        Me.MainSplitControl = New DevExpress.XtraEditors.SplitContainerControl()
        Me.HelperSplitContainerControl = New DevExpress.XtraEditors.SplitContainerControl()
        Me.RichEditFeed = New DevExpress.XtraRichEdit.RichEditControl()
        Me.RichEditMyText = New DevExpress.XtraRichEdit.RichEditControl()
        Me.BTN_SwitchBoard = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_Reject = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_Close = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_FindTicket = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_IncreaseIntrusionMode = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_ShowLastConnectedAgents = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_AttachedData = New DevExpress.XtraEditors.SimpleButton()
        Me.BoilerPlates = New BoilerPlateListControl()
        Me.TicketView = New TicketView()
        Me.LastConnectedAgentsListBoxControl = New LastConnectedAgentsListBoxControl()
        Me.CommentsGridControl = New DevExpress.XtraGrid.GridControl()
        Me.CommentsGridView = New DevExpress.XtraGrid.Views.Grid.GridView(Me.CommentsGridControl)
        Dim ButtonPanel As New FlowLayoutPanel()
        Me.SuspendLayout()
        '
        'MainRibbon: the comment command in the review page
        '
        Me.CommentBarButtonItem.Caption = "Comment"
        Me.CommentBarButtonItem.Name = "CommentBarButtonItem"
        Me.MainRibbon.Items.Add(Me.CommentBarButtonItem)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.CommentBarButtonItem)
        ReviewRibbonPage.Groups.Add(Me.RibbonPageGroup1)
        Me.MainRibbon.Pages.Add(ReviewRibbonPage)
        Me.MainRibbon.Name = "MainRibbon"
        Me.MainRibbon.Dock = DockStyle.Top
        '
        'RichEditBar: the formatting commands act on the agent's text until the feed is clicked
        '
        Me.RichEditBar.RichEditControl = Me.RichEditMyText
        '
        'Status bar
        '
        Me.ChatStatusBar.BarName = "ChatStatusBar"
        Me.ChatStatusBar.Text = "Status"
        Me.BarManager.Items.AddRange(New BarItem() {Me.Customer_BarText, Me.Skill_BarText, Me.Language_BarText, Me.LastReceived_BarText, Me.LastSend_BarText})
        Me.ChatStatusBar.AddItems(New BarItem() {Me.Customer_BarText, Me.Skill_BarText, Me.Language_BarText, Me.LastReceived_BarText, Me.LastSend_BarText})
        Me.BarManager.Bars.Add(Me.ChatStatusBar)
        Me.BarManager.StatusBar = Me.ChatStatusBar
        '
        'RichEditFeed and RichEditMyText
        '
        Me.RichEditFeed.Name = "RichEditFeed"
        Me.RichEditFeed.Dock = DockStyle.Fill
        Me.RichEditMyText.Name = "RichEditMyText"
        Me.RichEditMyText.Dock = DockStyle.Fill
        Me.RichEditMyText.AllowDrop = True
        Me.RichEditMyText.SpellChecker = Me.SpellChecker
        '
        'Buttons under the agent's text
        '
        For Each button As DevExpress.XtraEditors.SimpleButton In {Me.BTN_Close, Me.BTN_Reject, Me.BTN_SwitchBoard, Me.BTN_FindTicket, Me.BTN_ShowLastConnectedAgents, Me.BTN_IncreaseIntrusionMode, Me.BTN_AttachedData}
            button.Size = New Size(32, 28)
            ButtonPanel.Controls.Add(button)
        Next
        Me.BTN_SwitchBoard.Name = "BTN_SwitchBoard"
        Me.BTN_Reject.Name = "BTN_Reject"
        Me.BTN_Close.Name = "BTN_Close"
        Me.BTN_FindTicket.Name = "BTN_FindTicket"
        Me.BTN_IncreaseIntrusionMode.Name = "BTN_IncreaseIntrusionMode"
        Me.BTN_ShowLastConnectedAgents.Name = "BTN_ShowLastConnectedAgents"
        Me.BTN_AttachedData.Name = "BTN_AttachedData"
        ButtonPanel.Dock = DockStyle.Bottom
        ButtonPanel.Height = 34
        '
        'MainSplitControl: the feed above the agent's text
        '
        Me.MainSplitControl.Name = "MainSplitControl"
        Me.MainSplitControl.Dock = DockStyle.Fill
        Me.MainSplitControl.Horizontal = False
        Me.MainSplitControl.Panel1.Controls.Add(Me.RichEditFeed)
        Me.MainSplitControl.Panel2.Controls.Add(Me.RichEditMyText)
        Me.MainSplitControl.Panel2.Controls.Add(ButtonPanel)
        '
        'HelperSplitContainerControl: boilerplates above tickets and the last connected agents
        '
        Me.BoilerPlates.Name = "BoilerPlates"
        Me.BoilerPlates.Dock = DockStyle.Fill
        Me.TicketView.Name = "TicketView"
        Me.TicketView.Dock = DockStyle.Fill
        Me.LastConnectedAgentsListBoxControl.Name = "LastConnectedAgentsListBoxControl"
        Me.LastConnectedAgentsListBoxControl.Dock = DockStyle.Bottom
        Me.LastConnectedAgentsListBoxControl.Visible = False
        Me.HelperSplitContainerControl.Name = "HelperSplitContainerControl"
        Me.HelperSplitContainerControl.Dock = DockStyle.Fill
        Me.HelperSplitContainerControl.Horizontal = False
        Me.HelperSplitContainerControl.Panel1.Controls.Add(Me.BoilerPlates)
        Me.HelperSplitContainerControl.Panel2.Controls.Add(Me.TicketView)
        Me.HelperSplitContainerControl.Panel2.Controls.Add(Me.LastConnectedAgentsListBoxControl)
        '
        'HorizontalSplitterControl: the chat on the left, the helpers on the right
        '
        Me.HorizontalSplitterControl.Name = "HorizontalSplitterControl"
        Me.HorizontalSplitterControl.Dock = DockStyle.Fill
        Me.HorizontalSplitterControl.Horizontal = True
        Me.HorizontalSplitterControl.Panel1.Controls.Add(Me.MainSplitControl)
        Me.HorizontalSplitterControl.Panel2.Controls.Add(Me.HelperSplitContainerControl)
        '
        'CommentsGridControl
        '
        Me.CommentsGridControl.Name = "CommentsGridControl"
        Me.CommentsGridControl.Dock = DockStyle.Bottom
        Me.CommentsGridControl.Height = 200
        '
        'WebChatClientForm
        '
        Me.Name = "WebChatClientForm"
        Me.ClientSize = New Size(900, 650)
        Me.Controls.Add(Me.HorizontalSplitterControl)
        Me.Controls.Add(Me.CommentsGridControl)
        Me.Controls.Add(Me.MainRibbon)
        Me.BarManager.Form = Me
        Me.ResumeLayout(False)

    End Sub

End Class
