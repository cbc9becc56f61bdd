Imports wellevex.Localization

''' <summary>
''' The agent client's texts for a controller's answer to a skill, language or wrap-up change.
''' </summary>
Public NotInheritable Class AgentStrings

    Public Shared ReadOnly Property GUI_RejectController_CurrentlyRejectedByYourController As String
        Get
            Return Localizer.Localize("GUI_RejectController_CurrentlyRejectedByYourController")
        End Get
    End Property

    Public Shared ReadOnly Property GUI_RejectController_CurrentlyRejectedByYourControllerLong As String
        Get
            Return Localizer.Localize("GUI_RejectController_CurrentlyRejectedByYourControllerLong")
        End Get
    End Property

    Public Shared ReadOnly Property GUI_RejectController_LanguageAssignmentsRejectedFromController As String
        Get
            Return Localizer.Localize("GUI_RejectController_LanguageAssignmentsRejectedFromController")
        End Get
    End Property

    Public Shared ReadOnly Property GUI_RejectController_LanguageAssignmentsRejectedFromControllerLong As String
        Get
            Return Localizer.Localize("GUI_RejectController_LanguageAssignmentsRejectedFromControllerLong")
        End Get
    End Property

    Public Shared ReadOnly Property GUI_RejectController_CurrentlyRejectedByYourControllerSkill As String
        Get
            Return Localizer.Localize("GUI_RejectController_CurrentlyRejectedByYourControllerSkill")
        End Get
    End Property

    Public Shared ReadOnly Property GUI_RejectController_CurrentlyRejectedByYourControllerLongSkill As String
        Get
            Return Localizer.Localize("GUI_RejectController_CurrentlyRejectedByYourControllerLongSkill")
        End Get
    End Property

    Public Shared ReadOnly Property GUI_RejectController_SkillAssignmentRejected As String
        Get
            Return Localizer.Localize("GUI_RejectController_SkillAssignmentRejected")
        End Get
    End Property

    Public Shared ReadOnly Property GUI_RejectController_SkillAssignmentRejectedLong As String
        Get
            Return Localizer.Localize("GUI_RejectController_SkillAssignmentRejectedLong")
        End Get
    End Property

    Public Shared ReadOnly Property GUI_RejectController_WrapupRejected As String
        Get
            Return Localizer.Localize("GUI_RejectController_WrapupRejected")
        End Get
    End Property

    Public Shared ReadOnly Property GUI_RejectController_WrapupRejectedLong As String
        Get
            Return Localizer.Localize("GUI_RejectController_WrapupRejectedLong")
        End Get
    End Property

End Class
