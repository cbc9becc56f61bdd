' Exposes the control's run-time-only settings (permission, agent profile and UI culture) and
' fills its captions and colour-scheme list. Setting Permission always re-runs ApplyProfile.
' Setting AgentProfile runs ReadTag and then ApplyProfile, but only when the new value is not
' Nothing. Culture is kept on the current thread's UI culture, and setting it makes SetUI rewrite
' each caption through Localizer.Localize. FillColorScheme lists the installed skin names and
' preselects the profile's Theme.
Imports System.ComponentModel
Imports System.Threading
Imports DevExpress.Skins
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports wellevex
Imports wellevex.Localization
Imports VellaTo

Partial Public Class AgentProfileSettingsControl
    Inherits DevExpress.XtraEditors.XtraUserControl


#Region " Permissions"

    ''' <summary>
    ''' These attributes hide the property from the designer's property grid and keep it out of
    ''' generated designer code, so it can only be set at run time.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Permission As Permissions.Permission
        Get
            Return _Permission
        End Get
        Set(value As Permissions.Permission)
            ' The value is stored first and ApplyProfile then runs on every assignment, including
            ' Nothing or a repeat of the same value.
            _Permission = value
            ApplyProfile()
        End Set
    End Property

#End Region

#Region " AgentProfile "

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property AgentProfile As GeneralDefinitions.Struct_AgentProfile
        Get
            Return _AgentProfile
        End Get
        Set(value As GeneralDefinitions.Struct_AgentProfile)
            ' The field is stored even when the value is Nothing, but nothing is re-applied in
            ' that case, so the controls keep showing the previous profile's settings.
            _AgentProfile = value
            ' The getter returns the field just assigned, so this test checks the incoming value.
            If Not AgentProfile Is Nothing Then
                ' ReadTag runs before ApplyProfile, the order in which this setter calls them.
                ReadTag()
                ApplyProfile()
            End If
        End Set
    End Property

#End Region


#Region " Culture "

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Culture As Globalization.CultureInfo
        Get
            ' No per-control culture is stored; the getter reports the UI culture of whichever
            ' thread reads it, which can differ from the thread that set it.
            Return Thread.CurrentThread.CurrentUICulture
        End Get
        Set(value As Globalization.CultureInfo)
            ' This changes the UI culture of the whole calling thread, so other resource lookups
            ' on that thread are affected too, not just this control.
            Thread.CurrentThread.CurrentUICulture = value
            ' Captions are rebuilt immediately, so each Localize call below resolves against the
            ' culture just assigned.
            SetUI()
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Each caption is fetched by a fixed resource key. Some keys differ from the control names,
    ''' for example IsEMailSupervisedCB uses the key "IsEMailSupervisedCB", while
    ''' MandatoryHighlightAndDialImmediatelyCB uses "HighlightAndDialImmediately".
    ''' </summary>
    Private Sub SetUI()
        FindConversationsOfAllAgentsCB.Text = Localizer.Localize("FindConversationsOfAllAgents")
        PermitAttachedDataChangeCheckEdit.Text = Localizer.Localize("PermitAttachedDataChange")
        PermitLayoutModuleCheckEdit.Text = Localizer.Localize("PermitLayoutModule")
        SkillVisibilityXtraTabPage.Text = Localizer.Localize("SkillVisibility")
        ShowSignallingPOPUPCheckEdit.Text = Localizer.Localize("ShowSignallingPOPUP")
        PermitChangeSignallingPOPUPCheckEdit.Text = Localizer.Localize("PermitChangeSignallingPOPUP")
        ShowClassifierTopMostCheckEdit.Text = Localizer.Localize("ShowClassifierTopMost")
        TableAddRemoveColumnsCheckEdit.Text = Localizer.Localize("PermitTableAddRemoveColumns")
        TableFilterCheckEdit.Text = Localizer.Localize("PermitTableFilter")
        TableGroupingCheckEdit.Text = Localizer.Localize("PermitTableGrouping")
        TableMoveColumnsCheckEdit.Text = Localizer.Localize("PermitTableMoveColumns")
        TableSortingCheckEdit.Text = Localizer.Localize("PermitTableSorting")
        StatisticsChartLayoutCheckEdit.Text = Localizer.Localize("PermitStatisticsChartLayout")
        SizeAndMoveLayoutElementsCheckEdit.Text = Localizer.Localize("PermitSizeAndMoveLayoutElements")
        AllowChangeAudioSignalingConversationsCB.Text = Localizer.Localize("AudioSignalingConversationsChange")
        MandatoryAudioSignalingConversationsCB.Text = Localizer.Localize("MandatoryAudioSignalingConversations")
        AllowChangeOutgoingNumberSuppressStateCB.Text = Localizer.Localize("AllowChangeOutgoingNumberSuppressState")
        MandatorySuppressNumberStateCB.Text = Localizer.Localize("MandatorySuppressNumberState")
        IsSupervisorCheckEdit.Text = Localizer.Localize("IsSupervisor")
        PermitResetLayoutCheckEdit.Text = Localizer.Localize("PermitResetLayout")
        IsEMailSupervisedCB.Text = Localizer.Localize("IsEMailSupervisedCB")
        AllowChangeHighlightAndDialImmediatelyCB.Text = Localizer.Localize("AllowChangeHighlightAndDialImmediately")
        MandatoryHighlightAndDialImmediatelyCB.Text = Localizer.Localize("HighlightAndDialImmediately")

        ParallelismTAB.Text = Localizer.Localize("ParallelHandling")
        AllowQuickACDTransferCB.Text = Localizer.Localize("AllowQuickACDTransfer")
        AllowQuickAgentTransferCB.Text = Localizer.Localize("AllowQuickAgentTransfer")
        WarnOnRichPresenceChangeCB.Text = Localizer.Localize("WarnOnRichPresenceChange")

        BreakOnScreensaveCB.Text = Localizer.Localize("BreakOnScreensave")
        BreakOnSessionLockCB.Text = Localizer.Localize("BreakOnSessionLock")

        QualifiedContactMatrixTAB.Text = Localizer.Localize("CreateQualifiedContacts")
        SoftPhonePage.Text = Localizer.Localize("SoftPhone")

        UseAwayCB.Text = Localizer.Localize("UseAway")
        UseDoNotDisturbCB.Text = Localizer.Localize("UseDoNotDisturb")
        UseForwardDefaultCB.Text = Localizer.Localize("UseForwardDefault")
        UseForwardOnBusyCB.Text = Localizer.Localize("UseForwardOnBusy")
        UseForwardOnNoAnswerCB.Text = Localizer.Localize("UseForwardOnNoAnswer")
        AllowCallRecordingCB.Text = Localizer.Localize("AllowCallRecording")
        UsePBXRichPresenceOnActivityCB.Text = Localizer.Localize("UsePBXRichPresenceOnActivity")
        UsePBXRichPresenceOnWrapupCB.Text = Localizer.Localize("UsePBXRichPresenceOnWrapup")


        StartPageLBL.Text = Localizer.Localize("StartPage")
        AllowCultureChangeCB.Text = Localizer.Localize("AllowCultureChange")
        CultureLBL.Text = Localizer.Localize("Language")
        ' The embedded URLFilter control's child group box, labels and buttons are captioned
        ' directly from here, so its texts follow this control's culture.
        URLFilter.FiltersGB.Text = Localizer.Localize("AllowedURLs")
        URLFilter.FiltersConfig.Text = Localizer.Localize("URLFilterConfig")
        URLFilter.FilterLBL.Text = Localizer.Localize("RegularExpressionFilter")
        URLFilter.TestLBL.Text = Localizer.Localize("TestEntry")
        URLFilter.Add.Text = Localizer.Localize("Add")
        URLFilter.Remove.Text = Localizer.Localize("Delete")


        AllowHotKeyChangesCB.Text = Localizer.Localize("AllowHotKeyChange")
        MandatoryAutoCallPickCB.Text = Localizer.Localize("MandatoryAutoCallPick")
        AllowInternalChatCB.Text = Localizer.Localize("AllowChat")
        AllowBrowsingCB.Text = Localizer.Localize("AllowBrowsing")
        ChangeAutoCallPickCB.Text = Localizer.Localize("ChangeAutoCallPick")
        AllowQuickPickCB.Text = Localizer.Localize("QuickPick")
        OverrulePauseCB.Text = Localizer.Localize("AgentOverruleActivityCB")
        OverruleAfterworkCB.Text = Localizer.Localize("AgentOverruleWrapupCB")
        UIPermissionsTAB.Text = Localizer.Localize("GeneralPermissions")

        ' ColorSchemeLBL receives the same "MandatoryColorscheme" text again a few lines below, so
        ' the label ends up with that caption either way.
        ColorSchemeLBL.Text = Localizer.Localize("MandatoryColorscheme")
        AllowChangeTrayNotifyCB.Text = Localizer.Localize("ChangeTrayNotification")
        MandatoryTrayNotifyCB.Text = Localizer.Localize("MandatoryTrayNotification")
        AllowColorschemeChangeCB.Text = Localizer.Localize("ChangeColorScheme")
        ColorSchemeLBL.Text = Localizer.Localize("MandatoryColorscheme")

        GraphicalUserInterfaceCB.Text = Localizer.Localize("AllowGraphicalUserInterface")
        SearchModuleCB.Text = Localizer.Localize("AllowSearch")
        AgentScriptingCB.Text = Localizer.Localize("AllowScripting")
        ReportExecutionCB.Text = Localizer.Localize("AllowReportExecution")
        ReportDesignerCB.Text = Localizer.Localize("AllowReportDesign")
        UseIntegratedSoftphoneCB.Text = Localizer.Localize("AllowIntegratedSoftphone")

        ConversationPermissionsTAB.Text = Localizer.Localize("ConversationPermissions")
        ' This later assignment replaces the "GeneralPermissions" caption given to the same tab
        ' above, so the tab displays the "UIPermissions" text.
        UIPermissionsTAB.Text = Localizer.Localize("UIPermissions")

        PermitQualifiedConversationsCB.Text = Localizer.Localize("PermitQualifiedConversations")

        PermitClassifiersCB.Text = Localizer.Localize("PermitClassifiers")
        ConversationVisibilityTAB.Text = Localizer.Localize("ConversationVisibility")
        HotKeyTAB.Text = Localizer.Localize("HotKeys")
        LicensedFeaturesTAB.Text = Localizer.Localize("LicensedFeatures")
        QualificationChangePermissionsTAB.Text = Localizer.Localize("QualificationChangePermissions")
        StatisticsPermissionTAB.Text = Localizer.Localize("StatisticsVisibility")

        PermitUnqualifiedTransferToAgentCB.Text = Localizer.Localize("PermitUnqualifiedTransferToAgent")
        PermitUnqualifiedTransferToQueueCB.Text = Localizer.Localize("PermitUnqualifiedTransferToQueue")

    End Sub

    ''' <summary>
    ''' Rebuilds the mandatory colour-scheme list from the skins registered with the default
    ''' SkinManager and then selects the current profile's Theme.
    ''' </summary>
    Private Sub FillColorScheme()
        ' Any exception in the steps below is caught and ignored, so a failure part-way leaves the
        ' list partly filled and the selection unchanged without any notice.
        Try
            ' Clearing first keeps repeated calls from adding each skin name twice.
            MandatoryColorSchemeList.Properties.Items.Clear()
            ' One entry is added per registered skin container, in the order the SkinManager
            ' enumerates them.
            For Each oContainer As SkinContainer In SkinManager.Default.Skins
                MandatoryColorSchemeList.Properties.Items.Add(oContainer.SkinName)
            Next

            ' Visual styles and form skinning are switched on here as part of filling the list, so
            ' calling this method also changes application-wide rendering.
            Application.EnableVisualStyles()
            SkinManager.EnableFormSkins()

            ' With no profile loaded, the list is filled but no item is selected.
            If Not _AgentProfile Is Nothing Then
                MandatoryColorSchemeList.SelectedItem = _AgentProfile.Theme
            End If

        Catch ex As Exception
        End Try
    End Sub


End Class
