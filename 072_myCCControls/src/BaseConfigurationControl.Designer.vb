<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class BaseConfigurationControl
    Inherits myCCControls.myCCLayoutControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BaseConfigurationControl))
        Me.ConfigGB = New DevExpress.XtraTab.XtraTabControl()
        Me.HotkeyTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.HotKeyManagerControl = New myCCControls.HotKeyManagerControl()
        Me.AdditionalTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.XtraScrollableControl1 = New DevExpress.XtraEditors.XtraScrollableControl()
        Me.AudioSignalingConversationsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.HighlightAndDialImmediatelyCB = New DevExpress.XtraEditors.CheckEdit()
        Me.AlternativeRegistrationPoint_2 = New DevExpress.XtraEditors.TextEdit()
        Me.AlternativeRegistrationPoint_2_LBL = New DevExpress.XtraEditors.LabelControl()
        Me.AlternativeRegistrationPoint_1 = New DevExpress.XtraEditors.TextEdit()
        Me.AlternativeRegistrationPoint_1_LBL = New DevExpress.XtraEditors.LabelControl()
        Me.LBLCulture = New DevExpress.XtraEditors.LabelControl()
        Me.AnswerRequestsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.TrayNotifyCB = New DevExpress.XtraEditors.CheckEdit()
        Me.BringToFrontCB = New DevExpress.XtraEditors.CheckEdit()
        Me.ForceFeedCB = New DevExpress.XtraEditors.CheckEdit()
        Me.CultureCB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LBLColor = New DevExpress.XtraEditors.LabelControl()
        Me.SkinCB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.SignalingAudioFilesTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.PhonecallSignalAudioFileSelectButton = New DevExpress.XtraEditors.SimpleButton()
        Me.WebChatSignalAudioFileSelectButton = New DevExpress.XtraEditors.SimpleButton()
        Me.FaxSignalAudioFileSelectButton = New DevExpress.XtraEditors.SimpleButton()
        Me.EMailSignalAudioFileSelectButton = New DevExpress.XtraEditors.SimpleButton()
        Me.EMailSignalAudioFile = New DevExpress.XtraEditors.LabelControl()
        Me.FaxSignalAudioFile = New DevExpress.XtraEditors.LabelControl()
        Me.WebChatSignalAudioFile = New DevExpress.XtraEditors.LabelControl()
        Me.PhonecallSignalAudioFile = New DevExpress.XtraEditors.LabelControl()
        Me.ShowSignallingPOPUPCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.ConfigGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ConfigGB.SuspendLayout()
        Me.HotkeyTAB.SuspendLayout()
        Me.AdditionalTAB.SuspendLayout()
        Me.XtraScrollableControl1.SuspendLayout()
        CType(Me.AudioSignalingConversationsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HighlightAndDialImmediatelyCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AlternativeRegistrationPoint_2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AlternativeRegistrationPoint_1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AnswerRequestsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrayNotifyCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BringToFrontCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ForceFeedCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CultureCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkinCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SignalingAudioFilesTAB.SuspendLayout()
        CType(Me.ShowSignallingPOPUPCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ConfigGB
        '
        Me.ConfigGB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ConfigGB.Location = New System.Drawing.Point(0, 0)
        Me.ConfigGB.Name = "ConfigGB"
        Me.ConfigGB.SelectedTabPage = Me.HotkeyTAB
        Me.ConfigGB.Size = New System.Drawing.Size(256, 350)
        Me.ConfigGB.TabIndex = 2
        Me.ConfigGB.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.HotkeyTAB, Me.AdditionalTAB, Me.SignalingAudioFilesTAB})
        '
        'HotkeyTAB
        '
        Me.HotkeyTAB.Controls.Add(Me.HotKeyManagerControl)
        Me.HotkeyTAB.Name = "HotkeyTAB"
        Me.HotkeyTAB.Size = New System.Drawing.Size(250, 302)
        Me.HotkeyTAB.Text = "HotKeyTAB"
        '
        'HotKeyManagerControl
        '
        Me.HotKeyManagerControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HotKeyManagerControl.Location = New System.Drawing.Point(0, 0)
        Me.HotKeyManagerControl.Name = "HotKeyManagerControl"
        Me.HotKeyManagerControl.Size = New System.Drawing.Size(250, 302)
        Me.HotKeyManagerControl.TabIndex = 0
        '
        'AdditionalTAB
        '
        Me.AdditionalTAB.Controls.Add(Me.XtraScrollableControl1)
        Me.AdditionalTAB.Name = "AdditionalTAB"
        Me.AdditionalTAB.Size = New System.Drawing.Size(250, 322)
        Me.AdditionalTAB.Text = "AdditionalTAB"
        '
        'XtraScrollableControl1
        '
        Me.XtraScrollableControl1.Controls.Add(Me.ShowSignallingPOPUPCheckEdit)
        Me.XtraScrollableControl1.Controls.Add(Me.AudioSignalingConversationsCB)
        Me.XtraScrollableControl1.Controls.Add(Me.HighlightAndDialImmediatelyCB)
        Me.XtraScrollableControl1.Controls.Add(Me.AlternativeRegistrationPoint_2)
        Me.XtraScrollableControl1.Controls.Add(Me.AlternativeRegistrationPoint_2_LBL)
        Me.XtraScrollableControl1.Controls.Add(Me.AlternativeRegistrationPoint_1)
        Me.XtraScrollableControl1.Controls.Add(Me.AlternativeRegistrationPoint_1_LBL)
        Me.XtraScrollableControl1.Controls.Add(Me.LBLCulture)
        Me.XtraScrollableControl1.Controls.Add(Me.AnswerRequestsCB)
        Me.XtraScrollableControl1.Controls.Add(Me.TrayNotifyCB)
        Me.XtraScrollableControl1.Controls.Add(Me.BringToFrontCB)
        Me.XtraScrollableControl1.Controls.Add(Me.ForceFeedCB)
        Me.XtraScrollableControl1.Controls.Add(Me.CultureCB)
        Me.XtraScrollableControl1.Controls.Add(Me.LBLColor)
        Me.XtraScrollableControl1.Controls.Add(Me.SkinCB)
        Me.XtraScrollableControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraScrollableControl1.Location = New System.Drawing.Point(0, 0)
        Me.XtraScrollableControl1.Name = "XtraScrollableControl1"
        Me.XtraScrollableControl1.Size = New System.Drawing.Size(250, 322)
        Me.XtraScrollableControl1.TabIndex = 13
        '
        'AudioSignalingConversationsCB
        '
        Me.AudioSignalingConversationsCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AudioSignalingConversationsCB.Location = New System.Drawing.Point(3, 103)
        Me.AudioSignalingConversationsCB.Name = "AudioSignalingConversationsCB"
        Me.AudioSignalingConversationsCB.Properties.Caption = "AudioSignalingConversationsCB"
        Me.AudioSignalingConversationsCB.Size = New System.Drawing.Size(244, 19)
        Me.AudioSignalingConversationsCB.TabIndex = 17
        '
        'HighlightAndDialImmediatelyCB
        '
        Me.HighlightAndDialImmediatelyCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HighlightAndDialImmediatelyCB.Location = New System.Drawing.Point(3, 183)
        Me.HighlightAndDialImmediatelyCB.Name = "HighlightAndDialImmediatelyCB"
        Me.HighlightAndDialImmediatelyCB.Properties.Caption = "HighlightAndDialImmediately"
        Me.HighlightAndDialImmediatelyCB.Size = New System.Drawing.Size(244, 19)
        Me.HighlightAndDialImmediatelyCB.TabIndex = 17
        '
        'AlternativeRegistrationPoint_2
        '
        Me.AlternativeRegistrationPoint_2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AlternativeRegistrationPoint_2.Location = New System.Drawing.Point(3, 298)
        Me.AlternativeRegistrationPoint_2.Name = "AlternativeRegistrationPoint_2"
        Me.AlternativeRegistrationPoint_2.Size = New System.Drawing.Size(244, 20)
        Me.AlternativeRegistrationPoint_2.TabIndex = 16
        '
        'AlternativeRegistrationPoint_2_LBL
        '
        Me.AlternativeRegistrationPoint_2_LBL.Location = New System.Drawing.Point(3, 278)
        Me.AlternativeRegistrationPoint_2_LBL.Name = "AlternativeRegistrationPoint_2_LBL"
        Me.AlternativeRegistrationPoint_2_LBL.Size = New System.Drawing.Size(66, 13)
        Me.AlternativeRegistrationPoint_2_LBL.TabIndex = 15
        Me.AlternativeRegistrationPoint_2_LBL.Text = "LabelControl1"
        '
        'AlternativeRegistrationPoint_1
        '
        Me.AlternativeRegistrationPoint_1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AlternativeRegistrationPoint_1.Location = New System.Drawing.Point(3, 248)
        Me.AlternativeRegistrationPoint_1.Name = "AlternativeRegistrationPoint_1"
        Me.AlternativeRegistrationPoint_1.Size = New System.Drawing.Size(244, 20)
        Me.AlternativeRegistrationPoint_1.TabIndex = 14
        '
        'AlternativeRegistrationPoint_1_LBL
        '
        Me.AlternativeRegistrationPoint_1_LBL.Location = New System.Drawing.Point(3, 228)
        Me.AlternativeRegistrationPoint_1_LBL.Name = "AlternativeRegistrationPoint_1_LBL"
        Me.AlternativeRegistrationPoint_1_LBL.Size = New System.Drawing.Size(151, 13)
        Me.AlternativeRegistrationPoint_1_LBL.TabIndex = 13
        Me.AlternativeRegistrationPoint_1_LBL.Text = "AlternativeRegistrationPointLBL"
        '
        'LBLCulture
        '
        Me.LBLCulture.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LBLCulture.Appearance.Options.UseBackColor = True
        Me.LBLCulture.Appearance.Options.UseTextOptions = True
        Me.LBLCulture.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.LBLCulture.Location = New System.Drawing.Point(3, 19)
        Me.LBLCulture.Name = "LBLCulture"
        Me.LBLCulture.Size = New System.Drawing.Size(31, 13)
        Me.LBLCulture.TabIndex = 10
        Me.LBLCulture.Text = "Label1"
        '
        'AnswerRequestsCB
        '
        Me.AnswerRequestsCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AnswerRequestsCB.Location = New System.Drawing.Point(3, 163)
        Me.AnswerRequestsCB.Name = "AnswerRequestsCB"
        Me.AnswerRequestsCB.Properties.Caption = "Answer requests"
        Me.AnswerRequestsCB.Size = New System.Drawing.Size(244, 19)
        Me.AnswerRequestsCB.TabIndex = 12
        '
        'TrayNotifyCB
        '
        Me.TrayNotifyCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrayNotifyCB.Location = New System.Drawing.Point(3, 83)
        Me.TrayNotifyCB.Name = "TrayNotifyCB"
        Me.TrayNotifyCB.Properties.Caption = "TrayNotifyON"
        Me.TrayNotifyCB.Size = New System.Drawing.Size(244, 19)
        Me.TrayNotifyCB.TabIndex = 9
        '
        'BringToFrontCB
        '
        Me.BringToFrontCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BringToFrontCB.Location = New System.Drawing.Point(3, 143)
        Me.BringToFrontCB.Name = "BringToFrontCB"
        Me.BringToFrontCB.Properties.Caption = "Bring to front"
        Me.BringToFrontCB.Size = New System.Drawing.Size(244, 19)
        Me.BringToFrontCB.TabIndex = 11
        '
        'ForceFeedCB
        '
        Me.ForceFeedCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ForceFeedCB.Location = New System.Drawing.Point(3, 123)
        Me.ForceFeedCB.Name = "ForceFeedCB"
        Me.ForceFeedCB.Properties.Caption = "AutoCallPick"
        Me.ForceFeedCB.Size = New System.Drawing.Size(244, 19)
        Me.ForceFeedCB.TabIndex = 1
        '
        'CultureCB
        '
        Me.CultureCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CultureCB.Location = New System.Drawing.Point(124, 16)
        Me.CultureCB.Name = "CultureCB"
        Me.CultureCB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CultureCB.Size = New System.Drawing.Size(123, 20)
        Me.CultureCB.TabIndex = 0
        '
        'LBLColor
        '
        Me.LBLColor.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LBLColor.Appearance.Options.UseBackColor = True
        Me.LBLColor.Appearance.Options.UseTextOptions = True
        Me.LBLColor.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.LBLColor.Location = New System.Drawing.Point(2, 52)
        Me.LBLColor.Name = "LBLColor"
        Me.LBLColor.Size = New System.Drawing.Size(31, 13)
        Me.LBLColor.TabIndex = 8
        Me.LBLColor.Text = "Label1"
        '
        'SkinCB
        '
        Me.SkinCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SkinCB.Location = New System.Drawing.Point(124, 49)
        Me.SkinCB.Name = "SkinCB"
        Me.SkinCB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SkinCB.Size = New System.Drawing.Size(123, 20)
        Me.SkinCB.TabIndex = 1
        '
        'SignalingAudioFilesTAB
        '
        Me.SignalingAudioFilesTAB.Controls.Add(Me.PhonecallSignalAudioFileSelectButton)
        Me.SignalingAudioFilesTAB.Controls.Add(Me.WebChatSignalAudioFileSelectButton)
        Me.SignalingAudioFilesTAB.Controls.Add(Me.FaxSignalAudioFileSelectButton)
        Me.SignalingAudioFilesTAB.Controls.Add(Me.EMailSignalAudioFileSelectButton)
        Me.SignalingAudioFilesTAB.Controls.Add(Me.EMailSignalAudioFile)
        Me.SignalingAudioFilesTAB.Controls.Add(Me.FaxSignalAudioFile)
        Me.SignalingAudioFilesTAB.Controls.Add(Me.WebChatSignalAudioFile)
        Me.SignalingAudioFilesTAB.Controls.Add(Me.PhonecallSignalAudioFile)
        Me.SignalingAudioFilesTAB.Name = "SignalingAudioFilesTAB"
        Me.SignalingAudioFilesTAB.Size = New System.Drawing.Size(250, 302)
        Me.SignalingAudioFilesTAB.Text = "Signaling Audio"
        '
        'PhonecallSignalAudioFileSelectButton
        '
        Me.PhonecallSignalAudioFileSelectButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PhonecallSignalAudioFileSelectButton.Image = CType(resources.GetObject("PhonecallSignalAudioFileSelectButton.Image"), System.Drawing.Image)
        Me.PhonecallSignalAudioFileSelectButton.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.PhonecallSignalAudioFileSelectButton.Location = New System.Drawing.Point(214, 116)
        Me.PhonecallSignalAudioFileSelectButton.Name = "PhonecallSignalAudioFileSelectButton"
        Me.PhonecallSignalAudioFileSelectButton.Size = New System.Drawing.Size(24, 23)
        Me.PhonecallSignalAudioFileSelectButton.TabIndex = 12
        '
        'WebChatSignalAudioFileSelectButton
        '
        Me.WebChatSignalAudioFileSelectButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebChatSignalAudioFileSelectButton.Image = CType(resources.GetObject("WebChatSignalAudioFileSelectButton.Image"), System.Drawing.Image)
        Me.WebChatSignalAudioFileSelectButton.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.WebChatSignalAudioFileSelectButton.Location = New System.Drawing.Point(214, 85)
        Me.WebChatSignalAudioFileSelectButton.Name = "WebChatSignalAudioFileSelectButton"
        Me.WebChatSignalAudioFileSelectButton.Size = New System.Drawing.Size(24, 23)
        Me.WebChatSignalAudioFileSelectButton.TabIndex = 11
        '
        'FaxSignalAudioFileSelectButton
        '
        Me.FaxSignalAudioFileSelectButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FaxSignalAudioFileSelectButton.Image = CType(resources.GetObject("FaxSignalAudioFileSelectButton.Image"), System.Drawing.Image)
        Me.FaxSignalAudioFileSelectButton.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.FaxSignalAudioFileSelectButton.Location = New System.Drawing.Point(214, 54)
        Me.FaxSignalAudioFileSelectButton.Name = "FaxSignalAudioFileSelectButton"
        Me.FaxSignalAudioFileSelectButton.Size = New System.Drawing.Size(24, 23)
        Me.FaxSignalAudioFileSelectButton.TabIndex = 10
        '
        'EMailSignalAudioFileSelectButton
        '
        Me.EMailSignalAudioFileSelectButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMailSignalAudioFileSelectButton.Image = CType(resources.GetObject("EMailSignalAudioFileSelectButton.Image"), System.Drawing.Image)
        Me.EMailSignalAudioFileSelectButton.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.EMailSignalAudioFileSelectButton.Location = New System.Drawing.Point(214, 23)
        Me.EMailSignalAudioFileSelectButton.Name = "EMailSignalAudioFileSelectButton"
        Me.EMailSignalAudioFileSelectButton.Size = New System.Drawing.Size(24, 23)
        Me.EMailSignalAudioFileSelectButton.TabIndex = 9
        '
        'EMailSignalAudioFile
        '
        Me.EMailSignalAudioFile.Location = New System.Drawing.Point(13, 28)
        Me.EMailSignalAudioFile.Name = "EMailSignalAudioFile"
        Me.EMailSignalAudioFile.Size = New System.Drawing.Size(73, 13)
        Me.EMailSignalAudioFile.TabIndex = 8
        Me.EMailSignalAudioFile.Text = "EMail Audio File"
        '
        'FaxSignalAudioFile
        '
        Me.FaxSignalAudioFile.Location = New System.Drawing.Point(13, 59)
        Me.FaxSignalAudioFile.Name = "FaxSignalAudioFile"
        Me.FaxSignalAudioFile.Size = New System.Drawing.Size(67, 13)
        Me.FaxSignalAudioFile.TabIndex = 7
        Me.FaxSignalAudioFile.Text = "Fax Audio File"
        '
        'WebChatSignalAudioFile
        '
        Me.WebChatSignalAudioFile.Location = New System.Drawing.Point(13, 90)
        Me.WebChatSignalAudioFile.Name = "WebChatSignalAudioFile"
        Me.WebChatSignalAudioFile.Size = New System.Drawing.Size(97, 13)
        Me.WebChatSignalAudioFile.TabIndex = 6
        Me.WebChatSignalAudioFile.Text = "Web Chat Audio File"
        '
        'PhonecallSignalAudioFile
        '
        Me.PhonecallSignalAudioFile.Location = New System.Drawing.Point(13, 121)
        Me.PhonecallSignalAudioFile.Name = "PhonecallSignalAudioFile"
        Me.PhonecallSignalAudioFile.Size = New System.Drawing.Size(99, 13)
        Me.PhonecallSignalAudioFile.TabIndex = 5
        Me.PhonecallSignalAudioFile.Text = "Phone Call Audio File"
        '
        'ShowSignallingPOPUPCheckEdit
        '
        Me.ShowSignallingPOPUPCheckEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ShowSignallingPOPUPCheckEdit.Location = New System.Drawing.Point(3, 203)
        Me.ShowSignallingPOPUPCheckEdit.Name = "ShowSignallingPOPUPCheckEdit"
        Me.ShowSignallingPOPUPCheckEdit.Properties.Caption = "ShowSignallingPOPUP"
        Me.ShowSignallingPOPUPCheckEdit.Size = New System.Drawing.Size(244, 19)
        Me.ShowSignallingPOPUPCheckEdit.TabIndex = 18
        '
        'BaseConfigurationControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ConfigGB)
        Me.Name = "BaseConfigurationControl"
        Me.Size = New System.Drawing.Size(256, 350)
        CType(Me.ConfigGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ConfigGB.ResumeLayout(False)
        Me.HotkeyTAB.ResumeLayout(False)
        Me.AdditionalTAB.ResumeLayout(False)
        Me.XtraScrollableControl1.ResumeLayout(False)
        Me.XtraScrollableControl1.PerformLayout()
        CType(Me.AudioSignalingConversationsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HighlightAndDialImmediatelyCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AlternativeRegistrationPoint_2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AlternativeRegistrationPoint_1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AnswerRequestsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrayNotifyCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BringToFrontCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ForceFeedCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CultureCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkinCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SignalingAudioFilesTAB.ResumeLayout(False)
        Me.SignalingAudioFilesTAB.PerformLayout()
        CType(Me.ShowSignallingPOPUPCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ConfigGB As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents HotkeyTAB As DevExpress.XtraTab.XtraTabPage

    Friend WithEvents AdditionalTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents AnswerRequestsCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents BringToFrontCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CultureCB As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents SkinCB As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LBLColor As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ForceFeedCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TrayNotifyCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LBLCulture As DevExpress.XtraEditors.LabelControl
    Friend WithEvents XtraScrollableControl1 As DevExpress.XtraEditors.XtraScrollableControl
    Friend WithEvents HotKeyManagerControl As myCCControls.HotKeyManagerControl
    Friend WithEvents AlternativeRegistrationPoint_1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents AlternativeRegistrationPoint_1_LBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents AlternativeRegistrationPoint_2 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents AlternativeRegistrationPoint_2_LBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SignalingAudioFilesTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents HighlightAndDialImmediatelyCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents EMailSignalAudioFile As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FaxSignalAudioFile As DevExpress.XtraEditors.LabelControl
    Friend WithEvents WebChatSignalAudioFile As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PhonecallSignalAudioFile As DevExpress.XtraEditors.LabelControl
    Friend WithEvents AudioSignalingConversationsCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents EMailSignalAudioFileSelectButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents FaxSignalAudioFileSelectButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PhonecallSignalAudioFileSelectButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents WebChatSignalAudioFileSelectButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ShowSignallingPOPUPCheckEdit As DevExpress.XtraEditors.CheckEdit
End Class
