' Localizes the captions of the form's labels, tabs, group boxes and buttons, and sets each
' control's access state from the permission profile of the logged-in administrator. SetUI,
' ApplyProfile and UpdateView are thin wrappers that pass a lambda to BeginInvokeIfRequired, and
' the underscored method with the same name does the real work inside that lambda. Each wrapper
' has two try blocks. One logs a failure while handing over the lambda, and the other logs a
' failure while the lambda runs. Neither lets the exception reach the caller; both log it through
' AdminTrace.
Imports CCAdministrationShared
Imports CCAdministrationShared.SharedFunctions
Imports wellevex
Imports wellevex.Localization.Localizer
Imports wellevex.PerformanceIndicators
Imports VellaTo
Imports VellaTo.Permissions.Base
Imports VellaTo.Permissions.Base.General_PermissionElement
Imports System.Windows.Forms

Partial Public Class ServerDataForm
    Inherits DevExpress.XtraEditors.XtraForm

#Region "GUI State Handling"

	''' <summary>
	''' Refreshes the localized captions. The outer catch only covers the call to
	''' BeginInvokeIfRequired itself, because an exception raised when the lambda runs would not
	''' come back through that call.
	''' </summary>
	Private Sub SetUI()
		Try
			BeginInvokeIfRequired(Sub()
									Try

										' Wrapped in its own try so that a failure inside the
										' delegated work is still logged, even when the lambda
										' runs after SetUI has returned.
										_SetUI()

									Catch ex As Exception
										AdminTrace.Error(ex)
									End Try
								End Sub)
		Catch ex As Exception
			AdminTrace.[Error](ex)
		End Try
	End Sub

	''' <summary>
	''' All assignments share one try block. If any Localize call throws, the remaining captions are
	''' skipped and keep whatever text they had before. The error is logged, not rethrown.
	''' </summary>
	Private Sub _SetUI()
		Try

			ReportExportFileTemplateLabelControl.Text = Localize("ReportExportFileTemplate")
			ReportLocationLabelControl.Text = Localize("ReportLocation")
			RecordingFileLocationLabelControl.Text = Localize("RecordFileLocation")
			RecordingFileTemplateLabelControl.Text = Localize("RecordFileTemplate")

			SNMPIDLBL.Text = Localize("SNMPID")
			EMailPreviewSizeLabelControl.Text = Localize("EMailPreviewSize")

			TicketTAGLabelControl.Text = Localize("TicketTAG")
			GeneralSettings.Text = Localize("ServerConfigGeneralSettings")
			RejectOutboundCallOnPreviewTimeoutCheckEdit.Text = Localize("RejectOutboundCallOnPreviewTimeout")

			WebChat.Text = Localize("WebChat")
			' The AnswerTemplates key is reused for the e-mail and fax template tabs, so changing
			' its translation changes all three tabs.
			WebChatAnswereTemplates.Text = Localize("AnswerTemplates")
			WebChatMaxTemplateSizeLabel.Text = Localize("MaxTemplateSize")
			WebChatDefaultLanguageLabel.Text = Localize("Language")
			WebChatDefaultSkillLabel.Text = Localize("Skill")
			' DefaultSettings is shared with GeneralDefaultGB and the e-mail and fax defaults
			' tabs.
			WebChatDefaultGroup.Text = Localize("DefaultSettings")

			MaxMailSizeLBL.Text = Localize("MaxMailSize")

			' Here the control itself is passed to Localize instead of a key string. The same
			' overload is used for several tabs, groups and BTNCancel below.
			MaxPrivateQueueTimeLBL.Text = Localize(MaxPrivateQueueTimeLBL)
			SpecialActivitiesTabPage.Text = Localize(SpecialActivitiesTabPage)
			AnswerTemplateGroup.Text = Localize(AnswerTemplateGroup)
			SNMPCommunityLBL.Text = Localize("SNMPCommunity")
			SNMPPortLBL.Text = Localize("SNMPPort")
			SNMPLocationLBL.Text = Localize("SNMPLocation")
			SNMPContactLBL.Text = Localize("SNMPContact")
			SNMPServerGRP.Text = Localize(SNMPServerGRP)
			SNMPServerLBL.Text = Localize(SNMPServerLBL)
			AlarmSettingsTAB.Text = Localize(AlarmSettingsTAB)
			SNMPVersionLBL.Text = Localize("SNMPVersion")
			DBMaintenanceTAB.Text = Localize(DBMaintenanceTAB)
			SubjectLabel.Text = Localize("Subject")
			StandbyTAB.Text = Localize("Standby")
			TracingSettingsTAB.Text = Localize("TracingSettings")
			DialerRateGroup.Text = Localize("DialRateLimiter")
			LBLCAPS.Text = Localize("MaxDialRate")
			' This caption is replaced further down by the ContactCenterServerLocation key, so
			' that is the text the group box ends up showing.
			DispatcherGroupBox.Text = Localize("ContactCenterServer")
			GeneralDefaultGB.Text = Localize("DefaultSettings")

			EMailMaxTemplateSizeLBL.Text = Localize("MaxTemplateSize")
			FaxMaxTemplateSizeLBL.Text = Localize("MaxTemplateSize")
			FaxTemplatesTAB.Text = Localize("AnswerTemplates")
			EMailServersTAB.Text = Localize("MailServer")
			MailSkillFilterTAB.Text = Localize("SkillFilter")
			MailLanguageFilterTAB.Text = Localize("LanguageFilter")
			EMailTemplatesTAB.Text = Localize("AnswerTemplates")
			EMailDefaultsTAB.Text = Localize("DefaultSettings")
			EMailAttachedDataTAB.Text = Localize("AttachedDataFilter")
			EMailHeaderDataTAB.Text = Localize("HeaderDataFilter")
			EMailConfigTAB.Text = Localize("EMailConfiguration")
			FaxServersTAB.Text = Localize("MailServer")
			FaxSkillFilterTAB.Text = Localize("SkillFilter")
			FaxLanguageFilterTAB.Text = Localize("LanguageFilter")
			FaxDefaultsTAB.Text = Localize("DefaultSettings")
			FAXAttachedDataTAB.Text = Localize("AttachedDataFilter")
			FaxHeaderDataTAB.Text = Localize("HeaderDataFilter")
			FaxConfigTAB.Text = Localize("FaxConfiguration")
			RegularExpressionTAB.Text = Localize("RegularExpressionOptions")
			DataTAB.Text = Localize("Data")
			PBXClusterTAB.Text = Localize("PBXCluster")
			DefaultLanguageEMailsLBL.Text = Localize("Language")
			DefaultSkillEMailsLBL.Text = Localize("Skill")
			UseBestCB.Text = Localize("UseBest")
			LogonToWrapupCB.Text = Localize("LogonToWrapup")

			LogonToActivityLabelControl.Text = Localize("LogonToActivity")
			HistogramCumulationPointsLBL.Text = Localize("HistogramCumulationPoints")
			HistogramLengthLBL.Text = Localize("HistogramLength")
			HistogramWidthLBL.Text = Localize("HistogramWidth")
			InternalHistogramGB.Text = Localize("InternalHistogram")

			BreakReaktivateCB.Text = Localize("BreakReactivate")
			SyncConfigCB.Text = Localize("SyncConfig")
			SyncStatisticsCB.Text = Localize("SyncStatistics")
			BTN_Sync.Text = Localize("SyncBTN")

			MasterLBL.Text = Localize("Master")
			StandbyLBL.Text = Localize("Standby")
			MasterAlternativeAddressLBL.Text = Localize("AlternativeMaster")
			StandbyAlternativeAddressLBL.Text = Localize("AlternativeStandby")

			' Second assignment to DispatcherGroupBox in this method. Because it comes later, it
			' is the caption that remains.
			DispatcherGroupBox.Text = Localize("ContactCenterServerLocation")
			SyncGroupBox.Text = Localize("Synchronisation")


			MaxWrapupTimeLBL.Text = Localize("MaxManualWrapup")

			' Both check buttons use the same Check key.
			BTNCheckPDConnectBTN.Text = Localize("Check")
			BTN_ScriptCheck.Text = Localize("Check")
			BTNCancel.Text = Localize(BTNCancel)

			PowerDialerTAB.Text = Localize("PredictiveDialer")
			PowerDialerGB.Text = Localize("PredictiveDialer")
			PowerDialerPasswordLabel.Text = Localize("LogonPassword")
			LogonInfoGB.Text = Localize("LogonInfoGrouper")
			PowerDialerUserLabel.Text = Localize("LogonUserName")
			PowerDialerUseWindowsAccount.Text = Localize("UseWindowsAccount")

			LBLColorScheme.Text = Localize("SelectColor")

			AddLicenceBTN.Text = Localize("LicManager")

			ConfigTAB.Text = Localize("ServerConfig")
			AgentInactivityGB.Text = Localize("ServerAgentInactivity")
			UseAgentPauseAtNoPickCB.Text = Localize("ServerUseAgentActivityAtNoPick")
			UseAgentLogoutAtNoPickCB.Text = Localize("ServerUseAgentLogoutAtNoPick")
			AgentPauseNoPickThresholdLabel.Text = Localize("ServerNoPickThreshold")
			UseAgentReleaseAtPauseToLong.Text = Localize("ServerUseAgentReleaseAtActivityToLong")
			' The unit suffix is added outside Localize, so the translation of AgentReleaseTime
			' should not contain it. For example, a translation "Release time" produces "Release
			' time [s]".
			AgentReleaseAtPauseToLongLabel.Text = Localize("AgentReleaseTime") & " " & "[s]"
			ScriptTAB.Text = Localize("ServerScriptExpander")
			ServerGB.Text = Localize("ServerConfig")
			UseForceAgentLogoutAtNoActivityCB.Text = Localize("ServerUseForceAgentLogoutAtNoActivityCB")
			BTNSave.Text = Localize("BTNSave")

			' The interpolation produces two localized words, each followed by a colon, with two
			' spaces between the parts. For example, translations Version and Serial number give
			' "Version:  Serial number: ".
			VersionLabel.Text = $"{Localize("Version")}:  {Localize("Serialnumber")}: "
			' These three captions each get a colon and a space appended after localization.
			ServerStateLBL.Text = Localize("ServerUptime") & ": "
			LoggedInAgents.Text = Localize("AgentsLoggedin") & ": "
			ConfiguredAgents.Text = Localize("AgentsTotal") & ": "

			AdminErrorUpdateTimerErrorLabelControl.Text = Localize("AdminErrorUpdateTimerError")
			AdminErrorUpdateTimerWarningLabelControl.Text = Localize("AdminErrorUpdateTimerWarning")
			AdminErrorUpdateTimerInfoLabelControl.Text = Localize("AdminErrorUpdateTimerInfo")

		Catch ex As Exception
			AdminTrace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Applies the permission profile to the controls, using the same two-level try pattern as
	''' SetUI.
	''' </summary>
	Private Sub ApplyProfile()
		Try
			BeginInvokeIfRequired(Sub()
									Try

										_ApplyProfile()

									Catch ex As Exception
										AdminTrace.Error(ex)
									End Try
								End Sub)
		Catch ex As Exception
			AdminTrace.[Error](ex)
		End Try
	End Sub

	''' <summary>
	''' Looks up a permission element in AdminAPI.LoggedinAdministrator.PermissionProfile and passes
	''' its Permission value to SetControlState for the matching control. Everything is in one try
	''' block. If the administrator or the profile is null, or a lookup throws, the controls not yet
	''' reached keep their previous state, and the error is only logged.
	''' </summary>
	Private Sub _ApplyProfile()
		Try

			SetControlState(AgentInactivityGB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.AgentsInactivityHandling).Permission)
			' ColorSchemeCB and LBLColorScheme get their SkinTheme permission here. They are given
			' Permission.Full again further down, and that later call is the last one applied to
			' them.
			SetControlState(ColorSchemeCB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.SkinTheme).Permission)
			SetControlState(LBLColorScheme, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.SkinTheme).Permission)
			SetControlState(PowerDialerGB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.PredictiveDialerLogin).Permission)
			SetControlState(ScriptTAB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.ScriptConfiguration).Permission)
			SetControlState(SyncGroupBox, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.StandByConfiguration).Permission)
			SetControlState(DispatcherGroupBox, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.Dispatcher).Permission)
			SetControlState(InternalHistogramGB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.HistogrammConfiguration).Permission)
			SetControlState(BannedContacts, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.BannedNumbers).Permission)


			' The licence button and the maintenance calendar depend only on IsRootAdmin, not on
			' the profile. Root administrators get Full and everyone else gets Read.
			If AdminAPI.LoggedinAdministrator.IsRootAdmin Then
				' The calendar takes a new Permission object through its Permissions property
				' rather than going through SetControlState.
				MaintenanceCalendar.Permissions = New VellaTo.Permissions.Permission() With {.Permission = Permission.Full}
				SetControlState(AddLicenceBTN, Permission.Full)
			Else
				SetControlState(AddLicenceBTN, Permission.Read)
				MaintenanceCalendar.Permissions = New VellaTo.Permissions.Permission() With {.Permission = Permission.Read}
			End If


			' Cancel is set to Full whatever the profile says, so the button is never limited by
			' it.
			SetControlState(BTNCancel, Permission.Full)

			' These calls run after the SkinTheme lookups above, so the colour scheme controls end
			' up with Full for every administrator.
			SetControlState(ColorSchemeCB, Permission.Full)
			SetControlState(LBLColorScheme, Permission.Full)

			' E-mail and fax each have their own permission element for servers, filters,
			' templates and defaults, so the two channels can be granted separately.
			SetControlState(EMailServersTAB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.EMailMailServers).Permission)
			SetControlState(FaxServersTAB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.FaxMailServers).Permission)
			SetControlState(MailSkillFilterTAB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.EMailSkillFilter).Permission)
			SetControlState(FaxSkillFilterTAB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.FaxSkillFilter).Permission)
			SetControlState(MailLanguageFilterTAB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.EMailLanguageFilter).Permission)
			SetControlState(FaxLanguageFilterTAB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.FaxLanguageFilter).Permission)
			SetControlState(EMailAttachedDataTAB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.EMailAttachedDataFilter).Permission)
			SetControlState(FAXAttachedDataTAB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.FaxAttachedDataFilter).Permission)
			SetControlState(EMailTemplatesTAB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.EMailTemplates).Permission)
			SetControlState(FaxTemplatesTAB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.FaxTemplates).Permission)
			SetControlState(EMailDefaultsTAB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.EMailDefaults).Permission)
			SetControlState(FaxDefaultsTAB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.FaxDefaults).Permission)
			' No profile element is consulted for the PBX cluster tab. It is always given Full.
			SetControlState(PBXClusterTAB, Permission.Full)


		Catch ex As Exception
			AdminTrace.[Error](ex)
		End Try
	End Sub

	''' <summary>
	''' Same wrapper pattern as SetUI: _UpdateView runs inside the lambda passed to
	''' BeginInvokeIfRequired, and exceptions from either level are logged.
	''' </summary>
	Private Sub UpdateView()
		Try
			BeginInvokeIfRequired(Sub()
									Try

										_UpdateView()

									Catch ex As Exception
										AdminTrace.Error(ex)
									End Try
								End Sub)
		Catch ex As Exception
			AdminTrace.[Error](ex)
		End Try
	End Sub

#End Region

End Class
