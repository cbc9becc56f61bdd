' Declares the controls and working state of a designer-generated partial DevExpress form for
' configuring a campaign. Every control is declared WithEvents, so event handlers that use Handles
' clauses bind to these fields when the designer assigns them. The remaining fields hold the
' campaign data: a lookup of Struct_Campaign values by Integer key, a single Struct_Campaign
' record, two DataTables and grid hit-test data. An ErrorProvider is also declared for flagging
' input errors.
Imports System.ComponentModel
Imports VellaTo.GeneralDefinitions
Imports DevExpress.XtraEditors.Controls
Imports VellaTo.GeneralEnums

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Public Class CampaignConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any reassignment of these fields detach the old control's handlers and
    ''' attach them to the new one automatically.
    ''' </summary>
    Friend WithEvents ClassificationTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ClassificationForceTimeLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ClassificationValueTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents AddClassificationSimpleButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ClassificationListBoxControl As DevExpress.XtraEditors.ListBoxControl
    ''' <summary>
    ''' This is the myCCControls TimeSpanEdit, unlike CacheRefreshTimeSpanEdit below, which is the
    ''' DevExpress TimeSpanEdit, so the two spans may need different handling.
    ''' </summary>
    Friend WithEvents ClassificationForceTimeSpanEdit As myCCControls.TimeSpanEdit
    Friend WithEvents UseCallClassificationCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents DTMFActionsE As DevExpress.XtraEditors.GroupControl
    Friend WithEvents DTMFGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents DTMFGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents MediastreamModeLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MediastreamModeCB As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents FixedActionTargetEB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents FixedActionTargetLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents OpenHourCalendar As myCCControls.CalendarControl
    Friend WithEvents ConstraintCalendar As myCCControls.CalendarControl_ACDConstraints
    Friend WithEvents ClassificationMandatoryCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents AnyClassificationPermittedCheckEdit As DevExpress.XtraEditors.CheckEdit
    ''' <summary>
    ''' A DevExpress PopupMenu is shown through a BarManager, so the manager and its four dock
    ''' controls exist to host this context menu and its delete item.
    ''' </summary>
    Friend WithEvents ClassificationPopupMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents ClassificationBarManager As DevExpress.XtraBars.BarManager
    Friend WithEvents ClassificationBarDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents ClassificationBarDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents ClassificationBarDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents ClassificationBarDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents DeleteClassificationBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents CampaignFieldsGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents CampaignFieldsGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ExternalNameTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ExternalNameLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DatasourceTypeLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ContactDatasourceTypeComboBoxEdit As DevExpress.XtraEditors.ComboBoxEdit
    ''' <summary>
    ''' Unlike its neighbours, this field has no control-type suffix in its name.
    ''' </summary>
    Friend WithEvents CacheSize As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CacheFactorLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CacheSizeAbsoluteCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CacheSettingsGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents CacheRefreshTimeSpanEdit As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents CacheRefreshLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents CloseOnPBXErrorCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents StoreRecordingInFileCB As DevExpress.XtraEditors.CheckEdit

    ''' <summary>
    ''' This field is Public, so it can be assigned from outside the form and is Nothing until then.
    ''' </summary>
    Public AllCampaigns As Dictionary(Of Integer, Struct_Campaign)
    Public m_CampaignConfiguration As Struct_Campaign
    ''' <summary>
    ''' "Uid" and "Pwd" are the standard ODBC connection-string keywords for user name and password.
    ''' </summary>
    Private Const ODBCKeyUser As String = "Uid"
    Private Const ODBCKeyPassword As String = "Pwd"

    ''' <summary>
    ''' Both DataTable fields start empty; the constructor adds their columns.
    ''' </summary>
    Private DTMFActionsTable As New DataTable
    ''' <summary>
    ''' This field is Nothing until an InfoForm instance is assigned to it.
    ''' </summary>
    Private Info As InfoForm
    Private FieldsTable As New DataTable
    ''' <summary>
    ''' This Point and the hit info below are kept across mouse events on a grid, so they stay valid
    ''' only between the calls that set and read them.
    ''' </summary>
    Private MousePositionAtMouseDown As Point
    Private hitInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
    ''' <summary>
    ''' An Integer field defaults to 0, which is also a valid row index, so code that reads it
    ''' cannot tell an unset value from row 0.
    ''' </summary>
    Private CurrentRow As Integer

    Private lastDataSourceType As ContactDatasourceType
    ''' <summary>
    ''' This field is Nothing until an ErrorProvider is created and assigned.
    ''' </summary>
    Private myErrorProvider As ErrorProvider
End Class
