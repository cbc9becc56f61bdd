' Shows the result of a permission check for one of five agent actions and lets the user go ahead
' or back out. The constructors store the agent, API, permission type, constraint reason and,
' optionally, an activity, which the four-argument form leaves as Nothing. The Shown handler
' builds the title and an info text from these, adding threshold details when the reason concerns
' ACD or a campaign. OK carries out the action that matches the type through the API or the agent.
' Cancel closes the form and resets the agent's language or skill selector for those two types.
' WithOK lets callers hide or show the OK button from any thread.
Imports wellevex.Localization
Imports VellaTo

Public Class PermissionAnswerForm

    Private API As wellevex.Agent.AgentAPI
    Private _permissionType As GeneralEnums.PermissionType
    Private _agent As Agent
    Private _activity As GeneralDefinitions.Struct_Activity
    ''' <summary>
    ''' Read in the Shown handler for Permission, ForACD, ForCampaign, Skill, ThresholdType and
    ''' Threshold; if it is Nothing, the handler throws there and the error is logged.
    ''' </summary>
    Private _constraintReason As ConstraintReason

    Public Sub New(Agent As Agent, API As wellevex.Agent.AgentAPI, Type As GeneralEnums.PermissionType, ConstraintReason As ConstraintReason, Activity As GeneralDefinitions.Struct_Activity)
        Me.InitializeComponent()
        Me.API = API
        _agent = Agent
        _permissionType = Type
        _activity = Activity
        _constraintReason = ConstraintReason
    End Sub

    ''' <summary>
    ''' Leaves _activity as Nothing, so this overload suits the types whose OK action does not use
    ''' an activity.
    ''' </summary>
    Public Sub New(Agent As Agent, API As wellevex.Agent.AgentAPI, Type As GeneralEnums.PermissionType, ConstraintReason As ConstraintReason)
        Me.InitializeComponent()
        Me.API = API
        _agent = Agent
        _permissionType = Type
        _activity = Nothing
        _constraintReason = ConstraintReason
    End Sub

    ''' <summary>
    ''' The getter reads Visible directly, while the setter goes through InvokeIfRequired so that
    ''' callers on other threads can toggle the button safely on the UI thread.
    ''' </summary>
    Public Property WithOK As Boolean
        Get
            Return BTN_OK.Visible
        End Get
        Set(value As Boolean)
            ControlExtensions.InvokeIfRequired(Me, Sub()
                                                       Try
                                                           BTN_OK.Visible = value
                                                       Catch ex As Exception
                                                           GeneralTrace.Trace.Error(ex)
                                                       End Try
                                                   End Sub)
        End Set
    End Property

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        ' Each type maps to one action. Language and Skill send the entries currently held by the
        ' agent's settings controls, Logoff goes through the agent rather than the API, and any
        ' other value just closes the form.
        Select Case _permissionType
            Case GeneralEnums.PermissionType.Activity
                API.Request_Activity(True, _activity)
            Case GeneralEnums.PermissionType.Logoff
                _agent.StartLogoff()
            Case GeneralEnums.PermissionType.Wrapup
                API.Request_Wrapup()
            Case GeneralEnums.PermissionType.Language
                API.ChangeLanguages(_agent.LanguageSettingsControl.LanguageQualificationEntries)
            Case GeneralEnums.PermissionType.Skill
                API.ChangeSkills(_agent.SkillSettingsControl.SkillQualificationEntries)
        End Select
        Me.Close()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        ' The handler keeps running after Close returns, so the selector reset still happens; only
        ' Language and Skill need one.
        Me.Close()
        Select Case _permissionType
            Case GeneralEnums.PermissionType.Language
                _agent.ResetLanguageSelector()
            Case GeneralEnums.PermissionType.Skill
                _agent.ResetSkillSelector()
        End Select
    End Sub

    Private Sub PermissionAnswerForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            ' Localize is given the enum value itself here, while the title below uses fixed
            ' string keys.
            PermissionTypeLabel.Text = Localizer.Localize(_permissionType)

            Select Case _permissionType
                Case GeneralEnums.PermissionType.Activity
                    ' The title is the translation of "Permission" and that of the type's key
                    ' joined by a space; a type outside these five leaves the title unchanged.
                    Me.Text = String.Format("{0} {1}", Localizer.Localize("Permission"), Localizer.Localize("Activity"))
                Case GeneralEnums.PermissionType.Language
                    Me.Text = String.Format("{0} {1}", Localizer.Localize("Permission"), Localizer.Localize("Language"))
                Case GeneralEnums.PermissionType.Logoff
                    Me.Text = String.Format("{0} {1}", Localizer.Localize("Permission"), Localizer.Localize("Logoff"))
                Case GeneralEnums.PermissionType.Skill
                    Me.Text = String.Format("{0} {1}", Localizer.Localize("Permission"), Localizer.Localize("Skill"))
                Case GeneralEnums.PermissionType.Wrapup
                    Me.Text = String.Format("{0} {1}", Localizer.Localize("Permission"), Localizer.Localize("Wrapup"))
            End Select

            ' Only Deny and Warning have their own text; Permitted and any other value show
            ' UnknownPermission.
            Select Case _constraintReason.Permission
                Case ConstraintPermission.Deny
                    InfoLabel.Text = Localizer.Localize("NoPermissionForAction")
                Case ConstraintPermission.Warning
                    InfoLabel.Text = Localizer.Localize("PermissionForActionIsAsk")
                Case Else
                    InfoLabel.Text = Localizer.Localize("UnknownPermission")
            End Select

            ' The two line breaks leave a blank line before the threshold text, and they are
            ' appended even when neither threshold flag is set.
            InfoLabel.Text &= vbCrLf
            InfoLabel.Text &= vbCrLf

            ' ForACD is checked first, so if both flags are set only the ACD text appears. In the
            ' template, %S% becomes the skill name, %T% the localized threshold type and %V% the
            ' threshold value; for example, skill "Sales" with threshold 10 turns "%S% over %V%"
            ' into "Sales over 10".
            If _constraintReason.ForACD Then
                InfoLabel.Text &= Localizer.Localize("HitACDThreshold").Replace("%S%", _constraintReason.Skill.Name).Replace("%T%", Localizer.Localize(_constraintReason.ThresholdType)).Replace("%V%", _constraintReason.Threshold)
            ElseIf _constraintReason.ForCampaign Then
                ' Uses the same three placeholders as the ACD case, but with the campaign
                ' template.
                InfoLabel.Text &= Localizer.Localize("HitCampaignThreshold").Replace("%S%", _constraintReason.Skill.Name).Replace("%T%", Localizer.Localize(_constraintReason.ThresholdType)).Replace("%V%", _constraintReason.Threshold)
            End If

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

End Class
