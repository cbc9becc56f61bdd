Imports System.ComponentModel
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.Utils.Menu
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions.Base
Imports CCAdministrationShared
Imports wellevex.Localization

''' <summary>
''' List view of the contact class filters (AdminAPI.ConversationClassFilters), as the VIP class
''' filter list does it for VIP classes: Add, Properties (ContactClassFilterForm) and Delete by the
''' administrator's ContactClass_Filters permission.
''' </summary>
Public Class ContactClassFiltersListViewSnapin
    Inherits ListViewSnapin

    Private ReadOnly Selected As New List(Of Struct_ConversationClassFilter)

    Public Sub New()
        Me.SupportedFields = {"Name", "Description", "RegExpression"}
    End Sub

    Private ReadOnly Property MayWrite As Boolean
        Get
            Return AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.ContactClass_Filters) = Permission.Full
        End Get
    End Property

    Protected Friend Overrides Sub On_Initialize(ByVal status As Microsoft.ManagementConsole.AsyncStatus)
    End Sub

    Protected Friend Overrides Sub On_Show()
        If ListViewControl.DataSource Is Nothing Then
            ListViewControl.DataSource = AdminAPI.ConversationClassFilters
            AddHandler AdminAPI.ConversationClassFilters.Reset, AddressOf Repaint
            AddHandler AdminAPI.ConversationClassFilters.ValueAdded, AddressOf Repaint
            AddHandler AdminAPI.ConversationClassFilters.ValueChanged, AddressOf Repaint
            AddHandler AdminAPI.ConversationClassFilters.ValueRemoved, AddressOf Repaint
        End If
    End Sub

    Private Sub Repaint(sender As Object, e As EventArgs)
        ListViewControl.RepaintAll()
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.ConversationClassFilters.Reset, AddressOf Repaint
            RemoveHandler AdminAPI.ConversationClassFilters.ValueAdded, AddressOf Repaint
            RemoveHandler AdminAPI.ConversationClassFilters.ValueChanged, AddressOf Repaint
            RemoveHandler AdminAPI.ConversationClassFilters.ValueRemoved, AddressOf Repaint
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            MyBase.OnShutdown(status)
        End Try
    End Sub

    Private Sub OpenForm(Filter As Struct_ConversationClassFilter)
        SnapIn.BeginInvokeIfRequired(Sub()
                                         Try
                                             SharedFunctions.ShowForm(New ContactClassFilterForm(AdminAPI) With {.IsNew = Filter Is Nothing, .ContactClassFilter = If(Filter, New Struct_ConversationClassFilter)})
                                         Catch ex As Exception
                                             SharedFunctions.AdminTrace.Error(ex)
                                         End Try
                                     End Sub)
    End Sub

    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs)
        Try
            Selected.Clear()
            Me.ContextMenu = e.Menu
            Dim Hit = Me.ListViewControl.CalcHitInfo(e.Point)
            If Not Hit.InRow Then Exit Sub
            Me.ListViewControl.SelectRow(Hit.RowHandle)
            CType(Me.ContextMenu, DXSubMenuItem).Items.Clear()
            For Each RowHandle In Me.ListViewControl.GetSelectedRows
                Selected.Add(AdminAPI.ConversationClassFilters(Me.ListViewControl.GetDataSourceRowIndex(RowHandle)))
            Next
            If MayWrite Then
                AddContextMenuEntry(Me.ContextMenu, Localizer.Localize("Properties"), "PROPERTY")
                AddContextMenuEntry(Me.ContextMenu, Localizer.Localize("Delete"), "DELETE")
                AddContextMenuEntry(Me.ContextMenu, Localizer.Localize("Add"), "ADD", True)
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub ContextMenuClicked(sender As Object, e As EventArgs)
        Select Case CType(sender, DXMenuItem).Tag.ToString
            Case "ADD"
                OpenForm(Nothing)
            Case "PROPERTY"
                Selected.ForEach(AddressOf OpenForm)
            Case "DELETE"
                For Each Item In Selected
                    Dim SaveForm As New SaveForm(AdminAPI)
                    SaveForm.Text = Localizer.Localize("Delete")
                    SaveForm.InfoText.Text = Localizer.Localize("Delete") & Environment.NewLine & Item.Name
                    If SharedFunctions.ShowDialog(SaveForm) = DialogResult.OK Then AdminAPI.Request_Admin_Delete_ContactClassFilter(Item)
                Next
        End Select
    End Sub

    Protected Friend Overrides Sub ListViewControl_RowClicked(sender As Object, e As RowClickEventArgs)
        If e.Clicks = 2 AndAlso e.Button = MouseButtons.Left AndAlso MayWrite Then
            OpenForm(AdminAPI.ConversationClassFilters(Me.ListViewControl.GetDataSourceRowIndex(e.RowHandle)))
        End If
    End Sub

    Protected Friend Overrides Sub OnConnectionLost()
        AdminAPI.ConversationClassFilters.Clear()
    End Sub

    Protected Friend Overrides Sub GridView_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs)
    End Sub
    Protected Friend Overrides Sub ListView_CustomRowFilter(sender As Object, e As RowFilterEventArgs)
    End Sub
    Protected Friend Overrides Sub SetHeadLine()
    End Sub
    Protected Friend Overrides Sub OnDataRefresh()
    End Sub
    Protected Friend Overrides Sub OnConnected()
    End Sub
    Protected Friend Overrides Sub OnColumnFilterChanged()
    End Sub
    Private WithEvents Menu_New As New DevExpress.XtraBars.BarStaticItem

    ''' <summary>The list's own menu (a right click off the rows) offers Add, as the VIP class filter list does.</summary>
    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, e As CancelEventArgs)
        If MayWrite Then
            Menu_New.Caption = Localizer.Localize("Add")
            AddContextMenuItem(Menu_New)
        End If
    End Sub

    Private Sub Menu_New_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_New.ItemClick
        OpenForm(Nothing)
    End Sub
    Protected Friend Overrides Sub ListViewMenu_BeforePopup(sender As Object, e As CancelEventArgs)
    End Sub
    Protected Friend Overrides Sub ListViewPopupMenu_Popup(sender As Object, e As EventArgs)
    End Sub
End Class
