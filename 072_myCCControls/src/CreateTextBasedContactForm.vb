' Runs a dialog that starts an outbound email or fax conversation. On construction it fills a
' skill combo and a language combo from the agent API and preselects the skill and language names
' stored under the current user's registry key. Changing either selection writes the new name
' back, unless the item is private, and recomputes whether OK is enabled. OK sends a
' manual-conversation request through the agent API and closes the dialog. A configuration change
' for this agent rebuilds both combos.
Imports VellaTo

Public Class CreateTextBasedContactForm
    Implements IUITranslation

    ''' <summary>
    ''' The two registry values "LastQualifiedCallSkill" and "LastQualifiedCallLanguage" are read
    ''' when the combos are built and when Private is switched off, and are written by the selection
    ''' handlers.
    ''' </summary>
    Private ReadOnly _registryManager As New RegistryManager(Microsoft.Win32.Registry.CurrentUser, RegistryPath.UserRoot)
    Private ReadOnly _channelType As GeneralEnums.ChannelType
    ''' <summary>
    ''' Declared WithEvents so that my_AgentConfigChanged reaches API_AgentConfigChanged.
    ''' </summary>
    Private WithEvents _agentApi As wellevex.Agent.AgentAPI

    Public Sub New(ChannelType As GeneralEnums.ChannelType, API As wellevex.Agent.AgentAPI)
        InitializeComponent()
        _channelType = ChannelType
        _agentApi = API

        CreateSkillCombo()
        CreateLanguageCombo()
        CreateDataFields()
    End Sub

    ''' <summary>
    ''' Returns 0 when nothing is selected or the cast fails, and UpdateOkButtonEnableState treats 0
    ''' as no selection.
    ''' </summary>
    Public ReadOnly Property SelectedSkillID As Integer
        Get
            Try
                If SkillComboBox.SelectedItem Is Nothing Then
                    Return 0
                End If

                Return CType(SkillComboBox.SelectedItem, GeneralDefinitions.Struct_Skill).ID
            Catch ex As Exception
                Trace.Error(ex)
            End Try

            Return 0
        End Get
    End Property
    Public ReadOnly Property SelectedLanguageID As Integer
        Get
            Try
                If LanguageComboBox.SelectedItem Is Nothing Then
                    Return 0
                End If

                Return CType(LanguageComboBox.SelectedItem, GeneralDefinitions.Struct_Language).ID
            Catch ex As Exception
                Trace.Error(ex)
            End Try

            Return 0
        End Get
    End Property

    Private _Private As Boolean
    Public Property [Private] As Boolean
        Get
            Return _Private
        End Get
        Set(value As Boolean)
            Try
                ' The setter acts only on a real change, so assigning the current value leaves the
                ' selections untouched.
                If [Private] <> value Then
                    _Private = value
                    Me.InvokeIfRequired(
                      Sub()
                          If value Then
                              ' Selects the first private skill and the first private language.
                              ' These selections are not written to the registry, so switching
                              ' back restores the last non-private choice.
                              SkillComboBox.SelectedItem = _agentApi.Skills.Values.Where(Function(SK) SK.IsPrivate).FirstOrDefault
                              LanguageComboBox.SelectedItem = _agentApi.Languages.Values.Where(Function(SK) SK.IsPrivate).FirstOrDefault
                          Else
                              ' Restores by the stored names. If no item matches, FirstOrDefault
                              ' yields Nothing.
                              SkillComboBox.SelectedItem = _agentApi.Skills.Values.Where(Function(SK) SK.Name = _registryManager.String("LastQualifiedCallSkill")).FirstOrDefault
                              LanguageComboBox.SelectedItem = _agentApi.Languages.Values.Where(Function(SK) SK.Name = _registryManager.String("LastQualifiedCallLanguage")).FirstOrDefault
                          End If
                      End Sub)
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Covers only the subject and recipient labels. The skill and language labels are set in
    ''' TranslateUI.
    ''' </summary>
    Private Sub CreateDataFields()
        Me.InvokeIfRequired(
        Sub()
            Try
                SubjectLabel.Text = wellevex.Localization.Localizer.Localize("Subject")
                RecipientLabel.Text = wellevex.Localization.Localizer.Localize("Destination")
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Sub)
    End Sub

    ''' <summary>
    ''' Ignores Nothing. The first item added becomes the selection when none exists yet, so a
    ''' freshly built combo always has a default once it has any item.
    ''' </summary>
    Private Sub AddComboBoxItem(skill As GeneralDefinitions.Struct_Skill)
        If skill IsNot Nothing Then
            Me.InvokeIfRequired(
          Sub()
              SkillComboBox.Properties.Items.Add(skill)
              If SkillComboBox.SelectedItem Is Nothing Then
                  SkillComboBox.SelectedItem = skill
              End If
          End Sub)
        End If
    End Sub
    Private Sub AddComboBox(language As GeneralDefinitions.Struct_Language)
        If language IsNot Nothing Then
            Me.InvokeIfRequired(
          Sub()
              LanguageComboBox.Properties.Items.Add(language)
              If LanguageComboBox.SelectedItem Is Nothing Then
                  LanguageComboBox.SelectedItem = language
              End If
          End Sub)
        End If
    End Sub
    ''' <summary>
    ''' Deleted skills are skipped and private skills are added without any matrix check. A
    ''' non-private skill needs a matrix entry whose flag matches the channel. For example, skill 5
    ''' with EMail=True and Fax=False appears in the email dialog but not in the fax dialog. Any
    ''' other channel type gets only private skills.
    ''' </summary>
    Private Sub CreateSkillCombo()
        Me.InvokeIfRequired(
        Sub()
            Try
                ' Clearing first means a rebuild after a configuration change does not duplicate
                ' items.
                SkillComboBox.Properties.Items.Clear()
                Dim lastSkillName As String = _registryManager.String("LastQualifiedCallSkill")

                For Each S As GeneralDefinitions.Struct_Skill In _agentApi.Skills
                    If Not S.Deleted Then
                        If Not S.IsPrivate Then
                            If _agentApi.Agent.EffectiveAgentProfile.QualifiedContactMatrix.ContainsKey(S.ID) Then
                                If _channelType = GeneralEnums.ChannelType.Email AndAlso _agentApi.Agent.EffectiveAgentProfile.QualifiedContactMatrix(S.ID).EMail Then
                                    AddComboBoxItem(S)
                                ElseIf _channelType = GeneralEnums.ChannelType.Fax AndAlso _agentApi.Agent.EffectiveAgentProfile.QualifiedContactMatrix(S.ID).Fax Then
                                    AddComboBoxItem(S)
                                End If
                            End If
                        Else
                            AddComboBoxItem(S)
                        End If

                        ' The name check also runs for skills that were filtered out. The
                        ' reference comparison against the items makes sure only a skill actually
                        ' added is selected.
                        If lastSkillName = S.Name Then
                            For Each Skil As GeneralDefinitions.Struct_Skill In SkillComboBox.Properties.Items
                                If Skil Is S Then
                                    SkillComboBox.SelectedItem = S
                                End If
                            Next
                        End If
                    End If
                Next
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Sub)
    End Sub
    ''' <summary>
    ''' Languages have no channel or qualification filter: every non-deleted language is added.
    ''' </summary>
    Private Sub CreateLanguageCombo()
        Me.InvokeIfRequired(
        Sub()
            Try
                LanguageComboBox.Properties.Items.Clear()
                Dim lastLanguageName As String = _registryManager.String("LastQualifiedCallLanguage")

                For Each S As GeneralDefinitions.Struct_Language In _agentApi.Languages
                    If Not S.Deleted Then
                        AddComboBox(S)

                        If lastLanguageName = S.Name Then
                            For Each Lang As GeneralDefinitions.Struct_Language In LanguageComboBox.Properties.Items
                                If Lang Is S Then
                                    LanguageComboBox.SelectedItem = S
                                End If
                            Next
                        End If
                    End If
                Next
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Sub)
    End Sub

    Private Sub SkillComboBox_SelectedValueChanged(sender As Object, e As EventArgs) Handles SkillComboBox.SelectedValueChanged
        Try
            ' Private skills are not remembered, which keeps the stored name usable by the Private
            ' setter's restore branch.
            If SkillComboBox.SelectedItem IsNot Nothing AndAlso Not CType(SkillComboBox.SelectedItem, GeneralDefinitions.Struct_Skill).IsPrivate Then
                _registryManager.String("LastQualifiedCallSkill") = CType(SkillComboBox.SelectedItem, GeneralDefinitions.Struct_Skill).Name
            End If
            UpdateOkButtonEnableState()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private Sub LanguageComboBox_SelectedValueChanged(sender As Object, e As EventArgs) Handles LanguageComboBox.SelectedValueChanged
        Try
            If LanguageComboBox.SelectedItem IsNot Nothing AndAlso Not CType(LanguageComboBox.SelectedItem, GeneralDefinitions.Struct_Language).IsPrivate Then
                _registryManager.String("LastQualifiedCallLanguage") = CType(LanguageComboBox.SelectedItem, GeneralDefinitions.Struct_Language).Name
            End If
            UpdateOkButtonEnableState()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub CreateTextBasedContactForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Assigning Nothing to a WithEvents field also detaches the config-change handler from the
        ' API object.
        _agentApi = Nothing
    End Sub

    Private Sub CreateTextBasedContact_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' Recomputes the OK state once the preselected items are in place and the form is
            ' visible.
            UpdateOkButtonEnableState()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub TranslateUI() Implements IUITranslation.TranslateUI
        Try
            ' BeginInvoke posts the label update without waiting, so the labels may change after
            ' TranslateUI returns.
            Me.BeginInvokeIfRequired(
            Sub()
                Try
                    SkillLabel.Text = wellevex.Localization.Localizer.Localize("Skill")
                    LanguageLabel.Text = wellevex.Localization.Localizer.Localize("Language")
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Close()
    End Sub
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Try
            ' The OK button is normally disabled without both selections. If either is Nothing
            ' anyway, curSkill.ID throws, the error is logged and the dialog stays open.
            Dim curSkill As GeneralDefinitions.Struct_Skill = CType(SkillComboBox.SelectedItem, GeneralDefinitions.Struct_Skill)
            Dim curLanguage As GeneralDefinitions.Struct_Language = CType(LanguageComboBox.SelectedItem, GeneralDefinitions.Struct_Language)

            _agentApi.ACDs.TryGetValue(CStr(curSkill.ID))

            Dim CmdRequest As New AgentMessaging.MSG_Agent_TryCreateManualConversation With {
                .AgentID = _agentApi.Agent.ID,
                .Language = curLanguage,
                .Skill = curSkill,
                .Recipient = RecipientTextEdit.Text,
                .Subject = SubjectTextEdit.Text,
                .ChannelID = System.Guid.NewGuid().ToString()
                }

            ' Only the Fax and Email channels set ConversationType. Any other channel leaves it at
            ' its default.
            If _channelType = GeneralEnums.ChannelType.Fax Then
                CmdRequest.ConversationType = ConversationType.OutboundFax
            ElseIf _channelType = GeneralEnums.ChannelType.Email Then
                CmdRequest.ConversationType = ConversationType.OutboundEMail
            End If

            _agentApi.SendMessage(CmdRequest)

            ' Close runs only after SendMessage returns without an exception.
            Close()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub API_AgentConfigChanged(sender As Object, e As wellevex.Client.AgentEventArgs) Handles _agentApi.my_AgentConfigChanged
        ' Events for other agents are ignored. The rebuild clears each combo, so the selection
        ' falls back to the stored name or to the first item added.
        If e.Agent Is _agentApi.Agent Then
            Me.InvokeIfRequired(
            Sub()
                Try
                    CreateLanguageCombo()
                    CreateSkillCombo()
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
        End If
    End Sub

    Private Sub RecipientTextEdit_TextChanged(sender As Object, e As EventArgs) Handles RecipientTextEdit.TextChanged
        UpdateOkButtonEnableState()
    End Sub

    Private Sub UpdateOkButtonEnableState()
        ' All three conditions must hold. For example, skill ID 3 with language ID 0 leaves OK
        ' disabled whatever the recipient text is.
        Me.OK_Button.Enabled = (SelectedSkillID > 0 AndAlso SelectedLanguageID > 0 AndAlso RecipientTextEdit.MailAddressListIsValid())
    End Sub

End Class
