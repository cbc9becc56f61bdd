' Shows the skill qualifications held in AdminAPI.SkillQualifications in a grid list view inside a
' management console snap-in, and turns right-clicks, double-clicks, the Delete key and the Add
' menu item into form openings, delete requests or rank changes. On_Show binds the grid to the
' collection once and hooks its change events to repaint handlers, and OnShutdown unhooks them.
' The right-click handler and the Delete key handler both refill
' ContextMenu_SelectedSkillQualifications, which executeMenuClick then walks, so that list always
' reflects the latest gesture. Moving an item up or down swaps its qualification number with the
' neighbouring number and sends every item in the collection to be saved.
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraScheduler
Imports IconManager
Imports Microsoft.ManagementConsole
Imports VellaTo
Imports VellaTo.Permissions.Base
Imports CCAdministrationShared
Imports wellevex.Localization.Localizer
Imports System.ComponentModel

Public Class SkillQualificationsListViewSnapin
    Inherits ListViewSnapin


    ''' <summary>
    ''' Makes the body of Dispose run only once, so Menu_New is disposed a single time; the base
    ''' Dispose in the Finally block still runs on every call.
    ''' </summary>
    Private _disposed As Boolean = False

#Region " Private and public variables "
    '------------------------------------------------------------------------------
    Private ContextMenu_SelectedSkillQualifications As New List(Of Struct_SkillQualification)
    ''' <summary>
    ''' Item under the mouse at the last right-click; the popup handler adds menu entries only while
    ''' this is set.
    ''' </summary>
    Private SkillQualificationFiredContext As Struct_SkillQualification = Nothing
    ''' <summary>
    ''' Add item for the list view popup menu; WithEvents routes its ItemClick to
    ''' Menu_New_ItemClick, which the ADD context entry also calls directly.
    ''' </summary>
    Private WithEvents Menu_New As New BarStaticItem


#End Region


#Region "Create, Dispose, Init, Show, Connect, Disconnect "
    '------------------------------------------------------------------------------


    Public Sub New()
        MyBase.New()


        MyBase.SupportedFields = New String() {"Name", "Qualification"}

    End Sub

    ''' <summary>
    ''' Releases unmanaged and - optionally - managed resources
    ''' </summary>
    ''' <param name="disposing"><c>true</c> to release both managed and unmanaged resources; <c>false</c> to release only unmanaged resources.</param>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Exceptions are swallowed here so that the base Dispose in the Finally block is still
        ' reached.
        Try
            If Not _disposed Then
                If disposing Then

                    If Menu_New IsNot Nothing Then
                        Menu_New.Dispose()
                        Menu_New = Nothing
                    End If
                End If
                _disposed = True
            End If
        Catch ex As Exception

        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Public Sub ListViewControl_CustomUnboundColumnData(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            Dim TheQualification As Struct_SkillQualification

            ' ListSourceRowIndex is an index into the grid's data source, which On_Show sets to
            ' AdminAPI.SkillQualifications, so it selects the item directly without converting a
            ' row handle.
            TheQualification = AdminAPI.SkillQualifications.Item(e.ListSourceRowIndex)

            e.Value = SharedFunctions.BitmapManager.GetImage(TheQualification)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


#End Region

#Region "Menuhandling"
    '------------------------------------------------------------------------------

    Protected Friend Overrides Sub ContextMenuClicked(sender As Object, e As System.EventArgs)
        ' The tag is upper-cased before matching, so a menu entry whose tag differs only in case
        ' still reaches the same branch.
        executeMenuClick(CType(sender, DXMenuItem).Tag.ToString.ToUpper)

    End Sub

    ''' <summary>
    ''' Runs the action once per selected item; PROPERTY and DELETE are queued through
    ''' BeginInvokeIfRequired and may run after the loop ends, while UP and DOWN run inline. With an
    ''' empty selection, only ADD has any effect.
    ''' </summary>
    Private Sub executeMenuClick(Tag As String)
        '------------------------------------------------------------------------------
        Try
            For Each TheSkillQualification In ContextMenu_SelectedSkillQualifications

                ' Each queued lambda captures this per-iteration copy, so it keeps the item of its
                ' own iteration.
                Dim moreLocalTheSkillQualification As Struct_SkillQualification = TheSkillQualification
                Select Case Tag
                    Case "PROPERTY".ToUpper

                        SnapIn.BeginInvokeIfRequired(
                            Sub()
                                Try

                                    Dim SkillQualificationForm As New SkillQualificationForm(AdminAPI) With {.Qualification = moreLocalTheSkillQualification}
                                    SharedFunctions.ShowForm(SkillQualificationForm)
                                Catch ex As Exception
                                    Trace.Error(ex)
                                End Try
                            End Sub)



                    Case "DELETE".ToUpper
                        SnapIn.BeginInvokeIfRequired(
                           Sub()
                               Try
                                   Dim SaveForm As New SaveForm(AdminAPI)
                                   SaveForm.InfoText.Text = Localize("SkillQualificationDelete") & Environment.NewLine & moreLocalTheSkillQualification.Name
                                   SaveForm.Text = Localize("SkillQualificationDelete")
                                   ' Every selected item gets its own confirmation dialog;
                                   ' cancelling returns from this lambda only, so the remaining
                                   ' items are still asked about.
                                   Dim dr As System.Windows.Forms.DialogResult = SharedFunctions.ShowDialog(SaveForm)
                                   If dr <> Windows.Forms.DialogResult.OK Then
                                       Return
                                   End If
                                   AdminAPI.Request_Admin_Delete_SkillQualification(moreLocalTheSkillQualification)


                               Catch ex As Exception
                                   Trace.Error(ex)
                               End Try
                           End Sub)



                    ' With several rows selected, each item is moved in turn and a save request is
                    ' sent after each move, so later moves start from numbers already changed by
                    ' earlier ones.
                    Case "UP".ToUpper
                        SkillUP(moreLocalTheSkillQualification)


                    Case "DOWN".ToUpper
                        SkillDown(moreLocalTheSkillQualification)

                End Select


            Next

            ' Checked after the loop so Add opens one form no matter how many rows are selected.
            If Tag = "ADD".ToUpper Then
                Menu_New_ItemClick(Me, Nothing)
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub GridView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)

    End Sub

    ''' <summary>
    ''' Rebuilds the menu only when the click lands on a row; elsewhere the menu from e is left as
    ''' it is. The clicked item goes first in the selection list and other selected rows follow,
    ''' with repeats skipped through Contains.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)

        '---------------------------------------------------------------------------------------
        Try

            Dim TheHitInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = ListViewControl.CalcHitInfo(e.Point)

            ContextMenu_SelectedSkillQualifications.Clear()

            ContextMenu = e.Menu
            ListViewControl.SelectRow(e.HitInfo.RowHandle)

            If TheHitInfo.InRow Then

                If ContextMenu IsNot Nothing Then
                    ContextMenu.Items.Clear()
                End If

                Try
                    ' GetDataSourceRowIndex turns the grid row handle, which follows sorting and
                    ' filtering, into the index into AdminAPI.SkillQualifications.
                    SkillQualificationFiredContext = AdminAPI.SkillQualifications(ListViewControl.GetDataSourceRowIndex(TheHitInfo.RowHandle))
                    ContextMenu_SelectedSkillQualifications.Add(SkillQualificationFiredContext)

                    For Each RNr In ListViewControl.GetSelectedRows

                        Dim newSkillQualification As Struct_SkillQualification = AdminAPI.SkillQualifications(ListViewControl.GetDataSourceRowIndex(RNr))

                        If Not ContextMenu_SelectedSkillQualifications.Contains(newSkillQualification) Then
                            ContextMenu_SelectedSkillQualifications.Add(newSkillQualification)
                        End If

                    Next
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try

                If SkillQualificationFiredContext IsNot Nothing Then


                    ' Full permission gives Properties, Delete, Higher and Lower; Read gives only
                    ' Show, which uses the PROPERTY tag and so opens the same form; any other
                    ' level adds none of these.
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_Qualification) = Permission.Full Then
                        AddContextMenuEntry(ContextMenu, Localize("Properties"), "PROPERTY", SharedFunctions.BitmapManager.GetImage(ControlTypes.SkillSet))
                        AddContextMenuEntry(ContextMenu, Localize("Delete"), "DELETE", SharedFunctions.BitmapManager.GetImage(ControlTypes.skillrecycling))


                        AddContextMenuEntry(ContextMenu, Localize("Higher"), "UP", True, SharedFunctions.BitmapManager.GetImage(ControlTypes.SkillRecycling))
                        AddContextMenuEntry(ContextMenu, Localize("Lower"), "DOWN", SharedFunctions.BitmapManager.GetImage(ControlTypes.SkillRecycling))



                    ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_Qualification) = Permission.Read Then

                        AddContextMenuEntry(ContextMenu, Localize("Show"), "PROPERTY", SharedFunctions.BitmapManager.GetImage(ControlTypes.SkillSet, Nothing, Nothing))

                    End If

                    ' Add is offered only with Full permission and is placed after the other
                    ' entries.
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_Qualification) = Permission.Full Then
                        AddContextMenuEntry(ContextMenu, Localize("Add"), "ADD", True, SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(AdminBitmapElementType.Qualifications))

                    End If


                End If


            End If


        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    Protected Friend Overrides Sub ListViewControl_RowClicked(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)
        Try

            ' Only a left double-click opens the form; single clicks and other buttons fall
            ' through with no action.
            If CType(e, Windows.Forms.MouseEventArgs).Clicks = 2 And CType(e, Windows.Forms.MouseEventArgs).Button = Windows.Forms.MouseButtons.Left Then

                ' Despite the name, this holds the data source index, not a grid row handle.
                Dim RowHandle As Integer = ListViewControl.GetDataSourceRowIndex(e.RowHandle)
                Dim TheQualification As Struct_SkillQualification = AdminAPI.SkillQualifications(RowHandle)
                SnapIn.BeginInvokeIfRequired(
                    Sub()
                        Try

                            Dim SkillQualificationForm As New SkillQualificationForm(AdminAPI) With {.Qualification = TheQualification}
                            SharedFunctions.ShowForm(SkillQualificationForm)


                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                    End Sub)
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub On_Initialize(ByVal status As Microsoft.ManagementConsole.AsyncStatus)

    End Sub

    Protected Friend Overrides Sub On_Show()

        ' Binding and subscribing happen only while no data source is set, so showing the view
        ' again does not attach the handlers a second time.
        If ListViewControl.DataSource Is Nothing Then

            ListViewControl.DataSource = AdminAPI.SkillQualifications
            AddHandler AdminAPI.SkillQualifications.Reset, AddressOf CountChanged
            AddHandler AdminAPI.SkillQualifications.ValueAdded, AddressOf CountChanged
            ' A changed value repaints just its row, while adds, removals and resets change the
            ' row count and repaint everything.
            AddHandler AdminAPI.SkillQualifications.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.SkillQualifications.ValueRemoved, AddressOf CountChanged

        End If
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.SkillQualifications.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.SkillQualifications.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.SkillQualifications.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.SkillQualifications.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            ' Base shutdown sits in Finally so it runs even if removing a handler throws.
            MyBase.OnShutdown(status)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the changed item to its collection index and then to a grid row handle; items no longer
    ''' in the collection are ignored, and UIRefreshWaiter is signalled only after a repaint.
    ''' </summary>
    Private Sub Refresh(sender As Object, e As ValueEventArgs(Of Struct_SkillQualification))
        If AdminAPI.SkillQualifications.Contains(e.Value) Then
            ListViewControl.RepaintRow(ListViewControl.GetRowHandle(AdminAPI.SkillQualifications.IndexOf(e.Value)))
            UIRefreshWaiter.Set()
        End If
    End Sub

    Private Sub CountChanged(sender As Object, e As EventArgs)
        ListViewControl.RepaintAll()

    End Sub

    Protected Friend Overrides Sub OnConnected()

    End Sub

    Protected Friend Overrides Sub OnConnectionLost()
        ' Empties the collection the grid is bound to once the connection drops.
        AdminAPI.SkillQualifications.Clear()

    End Sub

    Protected Friend Overrides Sub SetHeadLine()
    End Sub

#End Region

#Region "Qualification handling"

    ''' <summary>
    ''' A smaller number is a higher rank, so moving up swaps number n with n-1: with A at 3 and B
    ''' at 2, Higher on A gives A 2 and B 3. Nothing happens at or below MinSkillQualification. Any
    ''' item whose number equals n or n-1 is changed, not only one.
    ''' </summary>
    Private Sub SkillUP(Qualification As Struct_SkillQualification)
        Try

            Dim currentQualification As Integer = Qualification.Qualification
            If currentQualification <= AdminAPI.MinSkillQualification Then Exit Sub

            For Each TheQualification As Struct_SkillQualification In AdminAPI.SkillQualifications
                If TheQualification.Qualification = currentQualification Then
                    TheQualification.Qualification -= 1
                ElseIf TheQualification.Qualification = currentQualification - 1 Then
                    TheQualification.Qualification += 1
                End If

            Next

            ' The whole collection is sent, keyed by ID; a repeated ID makes Dictionary.Add throw,
            ' and the catch then skips the save while the numbers stay changed in memory.
            Dim QualificationsToSave As New Dictionary(Of Integer, Struct_SkillQualification)
            For Each TheQualification As Struct_SkillQualification In AdminAPI.SkillQualifications
                QualificationsToSave.Add(TheQualification.ID, TheQualification)
            Next

            AdminAPI.Request_Admin_Save_SkillQualifications(QualificationsToSave)

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of SkillUP: number n swaps with n+1, so with A at 2 and B at 3, Lower on A gives A 3
    ''' and B 2. Nothing happens at or above MaxSkillQualification.
    ''' </summary>
    Private Sub SkillDown(Qualification As Struct_SkillQualification)
        Try

            Dim currentQualification As Integer = Qualification.Qualification
            If currentQualification >= AdminAPI.MaxSkillQualification Then Exit Sub

            For Each TheQualification As Struct_SkillQualification In AdminAPI.SkillQualifications

                If TheQualification.Qualification = currentQualification Then
                    TheQualification.Qualification += 1
                ElseIf TheQualification.Qualification = currentQualification + 1 Then
                    TheQualification.Qualification -= 1
                End If

            Next

            Dim QualificationsToSave As New Dictionary(Of Integer, Struct_SkillQualification)
            For Each TheQualification As Struct_SkillQualification In AdminAPI.SkillQualifications
                QualificationsToSave.Add(TheQualification.ID, TheQualification)
            Next

            AdminAPI.Request_Admin_Save_SkillQualifications(QualificationsToSave)

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Refresh from Server"
    Protected Friend Overrides Sub OnDataRefresh()
    End Sub
#End Region

#Region "Menu events"

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(sender As Object, e As CancelEventArgs)
    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(sender As Object, e As EventArgs)
    End Sub

    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, e As CancelEventArgs)
        ' The Add item is attached only for Full permission, matching the rule used for the ADD
        ' context entry.
        If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_Qualification) = Permission.Full Then
            Menu_New.Caption = Localize("Add")
            Menu_New.Name = Localize("Add")
            Menu_New.Glyph = SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(AdminBitmapElementType.Qualifications)
            AddContextMenuItem(Menu_New)
        End If
    End Sub

    Private Sub Menu_New_ItemClick(sender As Object, e As ItemClickEventArgs) Handles Menu_New.ItemClick
        Try
            SnapIn.BeginInvokeIfRequired(
                Sub()
                    Try

                        ' Unlike the PROPERTY path, the form is given a new item that is not in
                        ' AdminAPI.SkillQualifications.
                        Dim SkillQualificationForm As New SkillQualificationForm(AdminAPI) With {.Qualification = New Struct_SkillQualification With {.Qualification = -1, .ID = -1}}
                        SharedFunctions.ShowForm(SkillQualificationForm)
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Sub)
        Catch ex As Exception
        End Try
    End Sub


#End Region

#Region "Filter events"

    Protected Friend Overrides Sub ListView_CustomRowFilter(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs)
    End Sub

    Protected Friend Overrides Sub OnColumnFilterChanged()
    End Sub

#End Region

    ''' <summary>
    ''' Requires Full permission, then builds the selection from the grid's selected rows rather
    ''' than from a right-click and reuses the DELETE path, so each item is confirmed separately;
    ''' with no rows selected nothing happens.
    ''' </summary>
    Private Sub ListViewSnapin_DelPressed(sender As Object, e As EventArgs) Handles MyBase.DelPressed
        Try


            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_Qualification) <> Permission.Full Then
                Return
            End If

            ContextMenu_SelectedSkillQualifications.Clear()

            For Each rowhandle In GetSelectedRowHandles()

                Dim newTeamLeader As Struct_SkillQualification = AdminAPI.SkillQualifications(ListViewControl.GetDataSourceRowIndex(rowhandle))
                ContextMenu_SelectedSkillQualifications.Add(newTeamLeader)

            Next

            executeMenuClick("DELETE")
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


End Class
