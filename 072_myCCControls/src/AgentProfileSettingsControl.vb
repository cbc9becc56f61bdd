' Holds the field declarations of a DevExpress user control: check boxes, two tab pages, a grid
' with its view, two split containers and a public client API reference. The class is partial, so
' these fields are shared with the class's other parts, and they carry no logic of their own.
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Grid
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class AgentProfileSettingsControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents field lets methods with a Handles clause receive its control's events, and
    ''' assigning another control to the field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents PermitClassifiersCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents PermitQualifiedConversationsCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TableFilterCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TableMoveColumnsCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TableSortingCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TableAddRemoveColumnsCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TableGroupingCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents StatisticsChartLayoutCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents SizeAndMoveLayoutElementsCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ShowClassifierTopMostCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ConversationPermissionsTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PermitUnqualifiedTransferToQueueCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents PermitUnqualifiedTransferToAgentCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents PermitChangeSignallingPOPUPCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ShowSignallingPOPUPCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents SkillVisibilityXtraTabPage As DevExpress.XtraTab.XtraTabPage
    ''' <summary>
    ''' The GridControl is the visible container, while the GridView set as its view holds the rows,
    ''' columns and their settings, so both references are kept.
    ''' </summary>
    Friend WithEvents SkillVisibilityGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents SkillVisibilityGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents PermitLayoutModuleCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents PermitAttachedDataChangeCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents FindConversationsOfAllAgentsCB As DevExpress.XtraEditors.CheckEdit
    ''' <summary>
    ''' Each SplitContainerControl holds two panels divided by a bar the user can move.
    ''' </summary>
    Friend WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents SplitContainerControl2 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents AudioSignalingConversationsCB As DevExpress.XtraEditors.CheckEdit

    ''' <summary>
    ''' Without an initializer this field is Nothing until a caller assigns it, so any code reading
    ''' it must handle that case.
    ''' </summary>
    Public API As wellevex.Client.ClientAPI

End Class
