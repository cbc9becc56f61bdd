Partial Public Class EMailRichEditor

    ''' <summary>
    ''' The editor's controls: the ribbon on top, the boilerplates on the left, and the split view
    ''' with the received message above the reply.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ReplyRichEditRibbon = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.RichEditBarController1 = New DevExpress.XtraRichEdit.UI.RichEditBarController()
        Me.SpellChecker = New DevExpress.XtraSpellChecker.SpellChecker()
        Me.SplitContainerControl = New DevExpress.XtraEditors.SplitContainerControl()
        Me.ReceivedEmailGroup = New DevExpress.XtraEditors.GroupControl()
        Me.ReceivedEmailRichEdit = New DevExpress.XtraRichEdit.RichEditControl()
        Me.SubjectLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.ReceivedLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.SenderLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.RecipinetLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.CarbonCopyLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.EMailReplyGroup = New DevExpress.XtraEditors.GroupControl()
        Me.ReplyRichEdit = New DevExpress.XtraRichEdit.RichEditControl()
        Me.BoilerplatesGroup = New DevExpress.XtraEditors.GroupControl()
        Me.BoilerplateControl = New BoilerplateControl()
        Me.SuspendLayout()
        '
        'ReplyRichEditRibbon
        '
        Me.ReplyRichEditRibbon.Name = "ReplyRichEditRibbon"
        Me.ReplyRichEditRibbon.Dock = DockStyle.Top
        '
        'RichEditBarController1
        '
        Me.RichEditBarController1.RichEditControl = Me.ReplyRichEdit
        '
        'Labels of the received message, one line each, in reading order
        '
        For Each label As DevExpress.XtraEditors.LabelControl In {Me.CarbonCopyLabelControl, Me.RecipinetLabelControl, Me.SenderLabelControl, Me.ReceivedLabelControl, Me.SubjectLabelControl}
            label.Dock = DockStyle.Top
            label.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
            label.Height = 18
        Next
        Me.SubjectLabelControl.Name = "SubjectLabelControl"
        Me.ReceivedLabelControl.Name = "ReceivedLabelControl"
        Me.SenderLabelControl.Name = "SenderLabelControl"
        Me.RecipinetLabelControl.Name = "RecipinetLabelControl"
        Me.CarbonCopyLabelControl.Name = "CarbonCopyLabelControl"
        '
        'ReceivedEmailRichEdit
        '
        Me.ReceivedEmailRichEdit.Name = "ReceivedEmailRichEdit"
        Me.ReceivedEmailRichEdit.Dock = DockStyle.Fill
        Me.ReceivedEmailRichEdit.ReadOnly = True
        '
        'ReceivedEmailGroup
        '
        Me.ReceivedEmailGroup.Name = "ReceivedEmailGroup"
        Me.ReceivedEmailGroup.Dock = DockStyle.Fill
        Me.ReceivedEmailGroup.Text = "Received"
        Me.ReceivedEmailGroup.Controls.Add(Me.ReceivedEmailRichEdit)
        Me.ReceivedEmailGroup.Controls.Add(Me.CarbonCopyLabelControl)
        Me.ReceivedEmailGroup.Controls.Add(Me.RecipinetLabelControl)
        Me.ReceivedEmailGroup.Controls.Add(Me.SenderLabelControl)
        Me.ReceivedEmailGroup.Controls.Add(Me.ReceivedLabelControl)
        Me.ReceivedEmailGroup.Controls.Add(Me.SubjectLabelControl)
        '
        'ReplyRichEdit
        '
        Me.ReplyRichEdit.Name = "ReplyRichEdit"
        Me.ReplyRichEdit.Dock = DockStyle.Fill
        Me.ReplyRichEdit.AllowDrop = True
        Me.ReplyRichEdit.SpellChecker = Me.SpellChecker
        '
        'EMailReplyGroup
        '
        Me.EMailReplyGroup.Name = "EMailReplyGroup"
        Me.EMailReplyGroup.Dock = DockStyle.Fill
        Me.EMailReplyGroup.Text = "Reply"
        Me.EMailReplyGroup.Controls.Add(Me.ReplyRichEdit)
        '
        'SplitContainerControl
        '
        Me.SplitContainerControl.Name = "SplitContainerControl"
        Me.SplitContainerControl.Dock = DockStyle.Fill
        Me.SplitContainerControl.Horizontal = False
        Me.SplitContainerControl.Panel1.Controls.Add(Me.ReceivedEmailGroup)
        Me.SplitContainerControl.Panel2.Controls.Add(Me.EMailReplyGroup)
        '
        'BoilerplateControl
        '
        Me.BoilerplateControl.Name = "BoilerplateControl"
        Me.BoilerplateControl.Dock = DockStyle.Fill
        '
        'BoilerplatesGroup
        '
        Me.BoilerplatesGroup.Name = "BoilerplatesGroup"
        Me.BoilerplatesGroup.Dock = DockStyle.Left
        Me.BoilerplatesGroup.Width = 220
        Me.BoilerplatesGroup.Text = "BoilerPlates"
        Me.BoilerplatesGroup.Controls.Add(Me.BoilerplateControl)
        '
        'EMailRichEditor
        '
        Me.Name = "EMailRichEditor"
        Me.Size = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.SplitContainerControl)
        Me.Controls.Add(Me.BoilerplatesGroup)
        Me.Controls.Add(Me.ReplyRichEditRibbon)
        Me.ResumeLayout(False)

    End Sub

End Class
