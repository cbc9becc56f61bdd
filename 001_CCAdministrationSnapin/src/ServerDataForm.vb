' Declares, in one part of a partial XtraForm class, the controls that make up the form:
' DevExpress labels, editors, groups, tab pages, a grid with its view, and custom TimeSpanEdit and
' AutoAnswerBoilerPlateConfigurator controls, plus a private change flag. Every control field is
' Friend WithEvents. Any Handles clause elsewhere in the class is therefore hooked to whichever
' control the field currently holds, and code in the same assembly can read or set the controls
' directly. The fields start as Nothing and stay so until some code assigns them.
Imports OSVersionLib
Imports DevExpress.XtraEditors
Imports wellevex.Messaging.Admin

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ServerDataForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Wird für den Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Most controls come as label and editor pairs: the TextEdit and ComboBoxEdit fields hold the
    ''' values, while the LabelControl fields only caption them.
    ''' </summary>
    Friend WithEvents SNMPPortLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SNMPServerEB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SNMPServerLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SNMPCommunityEB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SNMPCommunityLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SNMPVersionCB As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents SNMPVersionLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SNMPContactEB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SNMPContactLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SNMPLocationEB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SNMPLocationLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents AnswerTemplateGroup As DevExpress.XtraEditors.GroupControl
    ''' <summary>
    ''' The rich-edit body and the subject TextEdit are separate controls, so reading or filling the
    ''' alarm template means touching both of them.
    ''' </summary>
    Friend WithEvents AlarmEMailRichEdit As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents AlarmEMailSubjectEditControl As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SubjectLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SpecialActivitiesTabPage As DevExpress.XtraTab.XtraTabPage
    ''' <summary>
    ''' The grid control and its GridView are separate fields; column and row handling live on the
    ''' view, while the data source is set on the grid.
    ''' </summary>
    Friend WithEvents SpecialActivitiesGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents SpecialActivitiesView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents MaxPrivateQueueTimeLBL As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' TimeSpanEdit comes from myCCControls, not DevExpress; this editor and the three admin timer
    ''' editors below share that one type.
    ''' </summary>
    Friend WithEvents MaxPrivateQueueTimeEdit As myCCControls.TimeSpanEdit
    Friend WithEvents MaxMailSizeEB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents MaxMailSizeLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents WebChat As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents WebChatDefaultGroup As DevExpress.XtraEditors.GroupControl
    Friend WithEvents WebChatDefaultLanguageCombo As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents WebChatMaxTemplateSizeEB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents WebChatDefaultSkillCombo As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents WebChatMaxTemplateSizeLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents WebChatDefaultLanguageLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents WebChatDefaultSkillLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents WebChatAnswereTemplates As DevExpress.XtraEditors.GroupControl
    Friend WithEvents StandbyExternalAddress As DevExpress.XtraEditors.TextEdit
    Friend WithEvents MasterAlternativeAddressLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents StandbyAlternativeAddressLBL As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' Master and standby each have their own address TextEdit, so code that reads or fills one
    ''' side must handle the other separately.
    ''' </summary>
    Friend WithEvents MasterExternalAddress As DevExpress.XtraEditors.TextEdit
    Friend WithEvents GeneralSettings As DevExpress.XtraEditors.GroupControl
    Friend WithEvents RejectOutboundCallOnPreviewTimeoutCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents AdminErrorUpdateTimerErrorLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents AdminErrorUpdateTimerWarningLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents AdminErrorUpdateTimerInfoLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents AdminErrorUpdateTimerErrorTimeSpanEdit As myCCControls.TimeSpanEdit
    Friend WithEvents AdminErrorUpdateTimerWarningTimeSpanEdit As myCCControls.TimeSpanEdit
    Friend WithEvents AdminErrorUpdateTimerInfoTimeSpanEdit As myCCControls.TimeSpanEdit
    Friend WithEvents TicketTAGLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TicketTAGTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents EMailPreviewSizeLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents EMailPreviewSizeTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SNMPIDEB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SNMPIDLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ReportLocationTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ReportLocationLabelControl As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' Three instances of one configurator type serve web chat, email and fax. A handler written
    ''' for one fires for the others only if its Handles clause also lists them.
    ''' </summary>
    Friend WithEvents WebChatAutoAnswereBoilerPlateMappingControl As myCCControls.AutoAnswerBoilerPlateConfigurator
    Friend WithEvents EMailAutoAnswereBoilerPlateMappingControl As myCCControls.AutoAnswerBoilerPlateConfigurator
    Friend WithEvents FaxAutoAnswereBoilerPlateMappingControl As myCCControls.AutoAnswerBoilerPlateConfigurator
    Friend WithEvents StandbySystemIDLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MasterSystemIDLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ReportExportFileTemplateTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ReportExportFileTemplateLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RecordingFileTemplateTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents RecordingFileTemplateLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RecordingFileLocationTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents RecordingFileLocationLabelControl As DevExpress.XtraEditors.LabelControl

    ''' <summary>
    ''' Dim at class level makes this field Private and False by default. Unlike the controls it is
    ''' not WithEvents, and it is visible to every part of this partial class but to nothing outside
    ''' it.
    ''' </summary>
    Dim _hasChanges As Boolean

End Class
