<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EMailEditForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EMailEditForm))
        Me.AccordionControl = New DevExpress.XtraBars.Navigation.AccordionControl()
        Me.EMail_Accordion = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.BTN_SendOrReview = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.BTN_SendAllOrReview = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.BTN_CloseAsAnswered = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.BTN_Reject = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.BTN_ParkOrCorrect = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.Transfer_Accordion = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.Attachments_Accordion = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.BTN_AddedAttachements = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.BTN_AddAttachment = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.History_Accordion = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.Find_Accordion = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.AttachedData_Accordion = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.PreviousAgents_Accordion = New DevExpress.XtraBars.Navigation.AccordionControlElement()
        Me.BarManager = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Statusbar = New DevExpress.XtraBars.Bar()
        Me.Customer_BarText = New DevExpress.XtraBars.BarStaticItem()
        Me.CustomerAddress_BarText = New DevExpress.XtraBars.BarStaticItem()
        Me.ReceivedTime_BarText = New DevExpress.XtraBars.BarStaticItem()
        Me.SendTime_BarText = New DevExpress.XtraBars.BarStaticItem()
        Me.Skill_BarText = New DevExpress.XtraBars.BarStaticItem()
        Me.Language_BarText = New DevExpress.XtraBars.BarStaticItem()
        Me.To_BarText = New DevExpress.XtraBars.BarStaticItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.PanelControl = New DevExpress.XtraEditors.PanelControl()
        Me.LastConnectedAgentsListBoxControl = New myCCControls.LastConnectedAgentsListBoxControl()
        Me.AttachedDataEditControl = New myCCControls.AttachedDataEditControl()
        Me.FindControl = New myCCControls.FindControl()
        Me.TicketView = New myCCControls.TicketView()
        Me.AttachmentsGridControl = New DevExpress.XtraGrid.GridControl()
        Me.AttachmentsGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ExtendedSwitchBoardControl = New myCCControls.ExtendedSwitchBoardControl()
        Me.EMailRichEditor = New myCCControls.EMailRichEditor()
        CType(Me.AccordionControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl.SuspendLayout()
        CType(Me.LastConnectedAgentsListBoxControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AttachmentsGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AttachmentsGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AccordionControl
        '
        Me.AccordionControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AccordionControl.AnimationType = CType(3, DevExpress.XtraBars.Navigation.AnimationType)
        Me.AccordionControl.Elements.AddRange(New DevExpress.XtraBars.Navigation.AccordionControlElement() {Me.EMail_Accordion, Me.Transfer_Accordion, Me.Attachments_Accordion, Me.History_Accordion, Me.Find_Accordion, Me.AttachedData_Accordion, Me.PreviousAgents_Accordion})
        Me.AccordionControl.Location = New System.Drawing.Point(0, 0)
        Me.AccordionControl.Name = "AccordionControl"
        Me.AccordionControl.Size = New System.Drawing.Size(244, 632)
        Me.AccordionControl.TabIndex = 1
        Me.AccordionControl.Text = "AccordionControl1"
        '
        'EMail_Accordion
        '
        Me.EMail_Accordion.Elements.AddRange(New DevExpress.XtraBars.Navigation.AccordionControlElement() {Me.BTN_SendOrReview, Me.BTN_SendAllOrReview, Me.BTN_CloseAsAnswered, Me.BTN_Reject, Me.BTN_ParkOrCorrect})
        Me.EMail_Accordion.Expanded = True
        Me.EMail_Accordion.ImageOptions.Image = CType(resources.GetObject("EMail_Accordion.ImageOptions.Image"), System.Drawing.Image)
        Me.EMail_Accordion.Name = "EMail_Accordion"
        Me.EMail_Accordion.Text = "E-Mail"
        '
        'BTN_SendOrReview
        '
        Me.BTN_SendOrReview.ImageOptions.Image = CType(resources.GetObject("BTN_SendOrReview.ImageOptions.Image"), System.Drawing.Image)
        Me.BTN_SendOrReview.Name = "BTN_SendOrReview"
        Me.BTN_SendOrReview.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.BTN_SendOrReview.Text = "Reply"
        '
        'BTN_SendAllOrReview
        '
        Me.BTN_SendAllOrReview.ImageOptions.Image = CType(resources.GetObject("BTN_SendAllOrReview.ImageOptions.Image"), System.Drawing.Image)
        Me.BTN_SendAllOrReview.Name = "BTN_SendAllOrReview"
        Me.BTN_SendAllOrReview.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.BTN_SendAllOrReview.Text = "Reply to all"
        '
        'BTN_CloseAsAnswered
        '
        Me.BTN_CloseAsAnswered.ImageOptions.Image = CType(resources.GetObject("BTN_CloseAsAnswered.ImageOptions.Image"), System.Drawing.Image)
        Me.BTN_CloseAsAnswered.Name = "BTN_CloseAsAnswered"
        Me.BTN_CloseAsAnswered.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.BTN_CloseAsAnswered.Text = "Close as answered"
        '
        'BTN_Reject
        '
        Me.BTN_Reject.ImageOptions.Image = CType(resources.GetObject("BTN_Reject.ImageOptions.Image"), System.Drawing.Image)
        Me.BTN_Reject.Name = "BTN_Reject"
        Me.BTN_Reject.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.BTN_Reject.Text = "Reject e-mail"
        '
        'BTN_ParkOrCorrect
        '
        Me.BTN_ParkOrCorrect.ImageOptions.Image = CType(resources.GetObject("BTN_ParkOrCorrect.ImageOptions.Image"), System.Drawing.Image)
        Me.BTN_ParkOrCorrect.Name = "BTN_ParkOrCorrect"
        Me.BTN_ParkOrCorrect.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.BTN_ParkOrCorrect.Text = "Park e-mail"
        '
        'Transfer_Accordion
        '
        Me.Transfer_Accordion.ImageOptions.Image = CType(resources.GetObject("Transfer_Accordion.ImageOptions.Image"), System.Drawing.Image)
        Me.Transfer_Accordion.Name = "Transfer_Accordion"
        Me.Transfer_Accordion.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.Transfer_Accordion.Text = "Transfer"
        '
        'Attachments_Accordion
        '
        Me.Attachments_Accordion.Elements.AddRange(New DevExpress.XtraBars.Navigation.AccordionControlElement() {Me.BTN_AddedAttachements, Me.BTN_AddAttachment})
        Me.Attachments_Accordion.Expanded = True
        Me.Attachments_Accordion.ImageOptions.Image = CType(resources.GetObject("Attachments_Accordion.ImageOptions.Image"), System.Drawing.Image)
        Me.Attachments_Accordion.Name = "Attachments_Accordion"
        Me.Attachments_Accordion.Text = "Attachments"
        '
        'BTN_AddedAttachements
        '
        Me.BTN_AddedAttachements.Expanded = True
        Me.BTN_AddedAttachements.ImageOptions.Image = CType(resources.GetObject("BTN_AddedAttachements.ImageOptions.Image"), System.Drawing.Image)
        Me.BTN_AddedAttachements.Name = "BTN_AddedAttachements"
        Me.BTN_AddedAttachements.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.BTN_AddedAttachements.Text = "Added attachements"
        '
        'BTN_AddAttachment
        '
        Me.BTN_AddAttachment.ImageOptions.Image = CType(resources.GetObject("BTN_AddAttachment.ImageOptions.Image"), System.Drawing.Image)
        Me.BTN_AddAttachment.Name = "BTN_AddAttachment"
        Me.BTN_AddAttachment.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.BTN_AddAttachment.Text = "Add attachment"
        '
        'History_Accordion
        '
        Me.History_Accordion.ImageOptions.Image = CType(resources.GetObject("History_Accordion.ImageOptions.Image"), System.Drawing.Image)
        Me.History_Accordion.Name = "History_Accordion"
        Me.History_Accordion.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.History_Accordion.Text = "History"
        '
        'Find_Accordion
        '
        Me.Find_Accordion.ImageOptions.Image = CType(resources.GetObject("Find_Accordion.ImageOptions.Image"), System.Drawing.Image)
        Me.Find_Accordion.Name = "Find_Accordion"
        Me.Find_Accordion.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.Find_Accordion.Text = "Find Module"
        '
        'AttachedData_Accordion
        '
        Me.AttachedData_Accordion.ImageOptions.Image = CType(resources.GetObject("AttachedData_Accordion.ImageOptions.Image"), System.Drawing.Image)
        Me.AttachedData_Accordion.Name = "AttachedData_Accordion"
        Me.AttachedData_Accordion.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.AttachedData_Accordion.Text = "Attached Data"
        '
        'PreviousAgents_Accordion
        '
        Me.PreviousAgents_Accordion.ImageOptions.Image = CType(resources.GetObject("PreviousAgents_Accordion.ImageOptions.Image"), System.Drawing.Image)
        Me.PreviousAgents_Accordion.Name = "PreviousAgents_Accordion"
        Me.PreviousAgents_Accordion.Style = DevExpress.XtraBars.Navigation.ElementStyle.Item
        Me.PreviousAgents_Accordion.Text = "Previous Agents"
        '
        'BarManager
        '
        Me.BarManager.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Statusbar})
        Me.BarManager.DockControls.Add(Me.barDockControlTop)
        Me.BarManager.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager.DockControls.Add(Me.barDockControlRight)
        Me.BarManager.Form = Me
        Me.BarManager.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.Customer_BarText, Me.CustomerAddress_BarText, Me.To_BarText, Me.Language_BarText, Me.Skill_BarText, Me.ReceivedTime_BarText, Me.SendTime_BarText})
        Me.BarManager.MaxItemId = 7
        Me.BarManager.StatusBar = Me.Statusbar
        '
        'Statusbar
        '
        Me.Statusbar.BarName = "Status bar"
        Me.Statusbar.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.Statusbar.DockCol = 0
        Me.Statusbar.DockRow = 0
        Me.Statusbar.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.Statusbar.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.Customer_BarText), New DevExpress.XtraBars.LinkPersistInfo(Me.CustomerAddress_BarText), New DevExpress.XtraBars.LinkPersistInfo(Me.ReceivedTime_BarText), New DevExpress.XtraBars.LinkPersistInfo(Me.SendTime_BarText), New DevExpress.XtraBars.LinkPersistInfo(Me.Skill_BarText), New DevExpress.XtraBars.LinkPersistInfo(Me.Language_BarText), New DevExpress.XtraBars.LinkPersistInfo(Me.To_BarText)})
        Me.Statusbar.OptionsBar.AllowQuickCustomization = False
        Me.Statusbar.OptionsBar.DrawDragBorder = False
        Me.Statusbar.OptionsBar.UseWholeRow = True
        Me.Statusbar.Text = "Status bar"
        '
        'Customer_BarText
        '
        Me.Customer_BarText.Caption = "Customer_BarText"
        Me.Customer_BarText.Id = 0
        Me.Customer_BarText.Name = "Customer_BarText"
        '
        'CustomerAddress_BarText
        '
        Me.CustomerAddress_BarText.Caption = "CustomerAddress_BarText"
        Me.CustomerAddress_BarText.Id = 1
        Me.CustomerAddress_BarText.Name = "CustomerAddress_BarText"
        '
        'ReceivedTime_BarText
        '
        Me.ReceivedTime_BarText.Caption = "ReceivedTime_BarText"
        Me.ReceivedTime_BarText.Id = 5
        Me.ReceivedTime_BarText.Name = "ReceivedTime_BarText"
        '
        'SendTime_BarText
        '
        Me.SendTime_BarText.Caption = "SendTime_BarText"
        Me.SendTime_BarText.Id = 6
        Me.SendTime_BarText.Name = "SendTime_BarText"
        '
        'Skill_BarText
        '
        Me.Skill_BarText.Caption = "Skill_BarText"
        Me.Skill_BarText.Id = 4
        Me.Skill_BarText.Name = "Skill_BarText"
        '
        'Language_BarText
        '
        Me.Language_BarText.Caption = "Language_BarText"
        Me.Language_BarText.Id = 3
        Me.Language_BarText.Name = "Language_BarText"
        '
        'To_BarText
        '
        Me.To_BarText.Caption = "To_BarText"
        Me.To_BarText.Id = 2
        Me.To_BarText.Name = "To_BarText"
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.BarManager
        Me.barDockControlTop.Margin = New System.Windows.Forms.Padding(2)
        Me.barDockControlTop.Size = New System.Drawing.Size(1068, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 638)
        Me.barDockControlBottom.Manager = Me.BarManager
        Me.barDockControlBottom.Margin = New System.Windows.Forms.Padding(2)
        Me.barDockControlBottom.Size = New System.Drawing.Size(1068, 25)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlLeft.Manager = Me.BarManager
        Me.barDockControlLeft.Margin = New System.Windows.Forms.Padding(2)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 638)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(1068, 0)
        Me.barDockControlRight.Manager = Me.BarManager
        Me.barDockControlRight.Margin = New System.Windows.Forms.Padding(2)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 638)
        '
        'PanelControl
        '
        Me.PanelControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelControl.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.PanelControl.Controls.Add(Me.LastConnectedAgentsListBoxControl)
        Me.PanelControl.Controls.Add(Me.AttachedDataEditControl)
        Me.PanelControl.Controls.Add(Me.FindControl)
        Me.PanelControl.Controls.Add(Me.TicketView)
        Me.PanelControl.Controls.Add(Me.AttachmentsGridControl)
        Me.PanelControl.Controls.Add(Me.ExtendedSwitchBoardControl)
        Me.PanelControl.Controls.Add(Me.EMailRichEditor)
        Me.PanelControl.Location = New System.Drawing.Point(242, 0)
        Me.PanelControl.Margin = New System.Windows.Forms.Padding(2)
        Me.PanelControl.Name = "PanelControl"
        Me.PanelControl.Size = New System.Drawing.Size(826, 634)
        Me.PanelControl.TabIndex = 13
        '
        'LastConnectedAgentsListBoxControl
        '
        Me.LastConnectedAgentsListBoxControl.API = Nothing
        Me.LastConnectedAgentsListBoxControl.Cursor = System.Windows.Forms.Cursors.Default
        Me.LastConnectedAgentsListBoxControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LastConnectedAgentsListBoxControl.Location = New System.Drawing.Point(2, 2)
        Me.LastConnectedAgentsListBoxControl.Name = "LastConnectedAgentsListBoxControl"
        Me.LastConnectedAgentsListBoxControl.Size = New System.Drawing.Size(822, 630)
        Me.LastConnectedAgentsListBoxControl.TabIndex = 6
        '
        'AttachedDataEditControl
        '
        Me.AttachedDataEditControl.API = Nothing
        Me.AttachedDataEditControl.conversation = Nothing
        Me.AttachedDataEditControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AttachedDataEditControl.Location = New System.Drawing.Point(2, 2)
        Me.AttachedDataEditControl.Name = "AttachedDataEditControl"
        Me.AttachedDataEditControl.Size = New System.Drawing.Size(822, 630)
        Me.AttachedDataEditControl.TabIndex = 5
        '
        'FindControl
        '
        Me.FindControl._API = Nothing
        Me.FindControl.API = Nothing
        Me.FindControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FindControl.Location = New System.Drawing.Point(2, 2)
        Me.FindControl.Name = "FindControl"
        Me.FindControl.Size = New System.Drawing.Size(822, 630)
        Me.FindControl.TabIndex = 4
        '
        'TicketView
        '
        Me.TicketView.API = Nothing
        Me.TicketView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TicketView.Location = New System.Drawing.Point(2, 2)
        Me.TicketView.Name = "TicketView"
        Me.TicketView.Size = New System.Drawing.Size(822, 630)
        Me.TicketView.TabIndex = 3
        Me.TicketView.Tickets = Nothing
        '
        'AttachmentsGridControl
        '
        Me.AttachmentsGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AttachmentsGridControl.Location = New System.Drawing.Point(2, 2)
        Me.AttachmentsGridControl.MainView = Me.AttachmentsGridView
        Me.AttachmentsGridControl.MenuManager = Me.BarManager
        Me.AttachmentsGridControl.Name = "AttachmentsGridControl"
        Me.AttachmentsGridControl.Size = New System.Drawing.Size(822, 630)
        Me.AttachmentsGridControl.TabIndex = 2
        Me.AttachmentsGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.AttachmentsGridView})
        '
        'AttachmentsGridView
        '
        Me.AttachmentsGridView.GridControl = Me.AttachmentsGridControl
        Me.AttachmentsGridView.Name = "AttachmentsGridView"
        Me.AttachmentsGridView.OptionsView.ShowGroupPanel = False
        '
        'ExtendedSwitchBoardControl
        '
        Me.ExtendedSwitchBoardControl.Conversation = Nothing
        Me.ExtendedSwitchBoardControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExtendedSwitchBoardControl.Location = New System.Drawing.Point(2, 2)
        Me.ExtendedSwitchBoardControl.Name = "ExtendedSwitchBoardControl"
        Me.ExtendedSwitchBoardControl.Size = New System.Drawing.Size(822, 630)
        Me.ExtendedSwitchBoardControl.TabIndex = 1
        '
        'EMailRichEditor
        '
        Me.EMailRichEditor.API = Nothing
        Me.EMailRichEditor.Conversation = Nothing
        Me.EMailRichEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EMailRichEditor.Location = New System.Drawing.Point(2, 2)
        Me.EMailRichEditor.Name = "EMailRichEditor"
        Me.EMailRichEditor.Size = New System.Drawing.Size(822, 630)
        Me.EMailRichEditor.TabIndex = 0
        Me.EMailRichEditor.ViewMode = myCCControls.ViewMode.Edit
        '
        'EMailEditForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1068, 663)
        Me.Controls.Add(Me.PanelControl)
        Me.Controls.Add(Me.AccordionControl)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "EMailEditForm"
        CType(Me.AccordionControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl.ResumeLayout(False)
        CType(Me.LastConnectedAgentsListBoxControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AttachmentsGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AttachmentsGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents AccordionControl As DevExpress.XtraBars.Navigation.AccordionControl
    Friend WithEvents EMail_Accordion As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents Attachments_Accordion As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents History_Accordion As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents BTN_SendOrReview As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents BTN_SendAllOrReview As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents BTN_AddedAttachements As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents BTN_CloseAsAnswered As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents BTN_Reject As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents BTN_ParkOrCorrect As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents Find_Accordion As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents BTN_AddAttachment As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents BarManager As DevExpress.XtraBars.BarManager
    Friend WithEvents Statusbar As DevExpress.XtraBars.Bar
    Friend WithEvents Customer_BarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents Transfer_Accordion As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents CustomerAddress_BarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents To_BarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents Language_BarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents Skill_BarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents ReceivedTime_BarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents SendTime_BarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents AttachedData_Accordion As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents PanelControl As DevExpress.XtraEditors.PanelControl
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents PreviousAgents_Accordion As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents EMailRichEditor As myCCControls.EMailRichEditor
    Friend WithEvents ExtendedSwitchBoardControl As myCCControls.ExtendedSwitchBoardControl
    Friend WithEvents AttachmentsGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents AttachmentsGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents TicketView As TicketView
    Friend WithEvents FindControl As FindControl
    Friend WithEvents AttachedDataEditControl As AttachedDataEditControl
    Friend WithEvents LastConnectedAgentsListBoxControl As LastConnectedAgentsListBoxControl
End Class
