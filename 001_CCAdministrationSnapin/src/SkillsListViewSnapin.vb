' Shows the console's skills in a grid bound to AdminAPI.Skills and lets administrators view, add
' and delete them through a right-click menu, a background popup, a left double click and the
' Delete key. On_Show binds the grid once, hides deleted and dummy skills, and subscribes to the
' collection's change events, which OnShutdown unsubscribes. The right-click handler and the
' Delete key handler fill _contextMenu_SelectedSkills, and executeMenuClick then acts on that list
' according to a tag string. Which entries appear depends on the administrator's
' Skill_Configuration permission: Full gives Properties, Delete and Add, while Read gives only
' Show. Each form is opened inside SnapIn.BeginInvokeIfRequired.
Imports CCAdministrationShared
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions.Base

Public Class SkillsListViewSnapin
    Inherits ListViewSnapin

    ''' <summary>
    ''' State shared between the handlers that build the selection (the right-click handler and the
    ''' Delete key handler) and executeMenuClick, which reads it. Each builder clears it first, so
    ''' it never carries skills from an earlier click.
    ''' </summary>
    Private _contextMenu_SelectedSkills As New List(Of Struct_Skill)
    Public Sub New()
        MyBase.New()

        ' Deleted and IsDummy are the two fields the active filter in On_Show tests.
        SupportedFields = New String() {"Name", "Description", "IsDummy", "Deleted"}
    End Sub


    Public Sub ListViewControl_CustomUnboundColumnData(sender As Object, e As CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try

            ' e.ListSourceRowIndex can index AdminAPI.Skills directly because that collection is
            ' the grid's DataSource. A failing lookup is only logged, so one bad row does not stop
            ' the grid from drawing.
            e.Value = SharedFunctions.BitmapManager.GetImage(AdminAPI.Skills(e.ListSourceRowIndex), IconManager.IconSize.Small)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub ContextMenuClicked(ByVal sender As Object, ByVal e As EventArgs)
        ' The tag is upper-cased so that it matches the upper-case cases in executeMenuClick,
        ' whatever case the menu entry was given.
        executeMenuClick(CType(sender, DXMenuItem).Tag.ToString.ToUpper)
    End Sub

    Private Sub executeMenuClick(ByVal Tag As String)

        Try
            ' The action runs once for each collected skill. For example, two selected rows with
            ' PROPERTY open two SkillForms. An empty list does nothing here.
            For Each group As Struct_Skill In _contextMenu_SelectedSkills
                Select Case Tag
                    Case "PROPERTY".ToUpper
                        SnapIn.BeginInvokeIfRequired(Sub()
                                                         Try
                                                             ' Deleted skills open with the form disabled, so
                                                             ' they can be looked at but not edited.
                                                             SharedFunctions.ShowForm(New SkillForm(AdminAPI) With {.IsNew = False, .Skill = group, .Enabled = Not group.Deleted})
                                                         Catch ex As Exception
                                                             GeneralTrace.Trace.Error(ex)
                                                         End Try
                                                     End Sub)
                    Case "DELETE".ToUpper
                        ' Checked again for each skill because the menu tested only the clicked
                        ' skill, and the Delete key path reaches this point with no menu filtering
                        ' at all.
                        If group.IsPrivate = False And group.Deleted = False Then
                            SnapIn.BeginInvokeIfRequired(Sub()
                                                             Try
                                                                 ' Each skill gets its own confirmation dialog
                                                                 ' showing its name, and the delete request is sent
                                                                 ' only when the dialog returns OK.
                                                                 Dim deleteForm As New SaveForm(AdminAPI)
                                                                 deleteForm.InfoText.Text = Localizer.Localize("SkillDelete") & Environment.NewLine & group.Name
                                                                 deleteForm.Text = Localizer.Localize("SkillDelete")
                                                                 If SharedFunctions.ShowDialog(deleteForm) = System.Windows.Forms.DialogResult.OK Then
                                                                     AdminAPI.Request_Admin_Delete_Skill(group)
                                                                 End If
                                                             Catch ex As Exception
                                                                 GeneralTrace.Trace.Error(ex)
                                                             End Try
                                                         End Sub)
                        End If
                End Select
            Next

            ' ADD is handled outside the loop, so it opens a single new form however many skills
            ' are selected.
            If Tag = "ADD".ToUpper Then
                Menu_New_ItemClick(Me, Nothing)
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub GridView_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
    End Sub

    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)
        Try
            Dim hi As GridHitInfo = Me.ListViewControl.CalcHitInfo(e.Point)
            Dim Skill As Struct_Skill
            ' Cleared before anything can throw, so an error later on leaves an empty selection
            ' and not a stale one.
            _contextMenu_SelectedSkills.Clear()
            ' Storing the menu in the base class lets AddContextMenuEntry add to the popup that is
            ' about to show.
            MyBase.ContextMenu = e.Menu
            ' Selecting the clicked row first makes it part of GetSelectedRows below.
            ListViewControl.SelectRow(e.HitInfo.RowHandle)
            If hi.InRow Then
                If MyBase.ContextMenu IsNot Nothing Then
                    ' The grid's default items are removed so that only the skill entries remain.
                    MyBase.ContextMenu.Items.Clear()
                End If

                Skill = Nothing
                Try
                    ' GetDataSourceRowIndex turns a view row handle, which shifts with filtering
                    ' and sorting, into an index into Skills. For example, if the skill at index 0
                    ' is deleted and so filtered out, visible handle 0 maps to index 1.
                    Skill = AdminAPI.Skills(ListViewControl.GetDataSourceRowIndex(hi.RowHandle))
                    _contextMenu_SelectedSkills.Add(Skill)

                    For Each row As Integer In ListViewControl.GetSelectedRows
                        Dim grp As Struct_Skill = AdminAPI.Skills(ListViewControl.GetDataSourceRowIndex(row))
                        ' The clicked row is usually also selected, so the Contains check keeps it
                        ' from being added twice.
                        If _contextMenu_SelectedSkills.Contains(grp) = False Then
                            _contextMenu_SelectedSkills.Add(grp)
                        End If
                    Next
                Catch ex As Exception
                    SharedFunctions.AdminTrace.Error(ex)
                End Try
                ' Skill is still Nothing if the lookup above threw. In that case only the Add
                ' entry can be offered.
                If Skill IsNot Nothing Then
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_Configuration) = Permissions.Base.Permission.Full Then
                        AddContextMenuEntry(MyBase.ContextMenu, Localizer.Localize("Properties"), "PROPERTY", SharedFunctions.BitmapManager.GetImage(ControlTypes.SkillSet, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                        If Skill.IsPrivate = False AndAlso Skill.Deleted = False Then
                            AddContextMenuEntry(MyBase.ContextMenu, Localizer.Localize("Delete"), "DELETE", SharedFunctions.BitmapManager.GetImage(ControlTypes.Delete, IconManager.ControlState.GRAY, IconManager.IconSize.Small))
                        End If
                    ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_Configuration) = Permissions.Base.Permission.Read Then
                        AddContextMenuEntry(MyBase.ContextMenu, Localizer.Localize("Show"), "PROPERTY", SharedFunctions.BitmapManager.GetImage(ControlTypes.SkillSet, IconManager.ControlState.GRAY, IconManager.IconSize.Small))
                    End If
                End If
                ' Add is offered whenever the click lands in a row and the permission is Full,
                ' even if the skill lookup failed.
                If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_Configuration) = Permissions.Base.Permission.Full Then
                    AddContextMenuEntry(MyBase.ContextMenu, Localizer.Localize("Add"), "ADD", True, SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.Skills, IconManager.ElementSelectionState.Unselected))
                End If
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub ListViewControl_RowClicked(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)
        Try
            ' Only a left-button double click opens the skill. Here Enabled is left at the form's
            ' own default instead of following Deleted.
            If e.Clicks = 2 AndAlso e.Button = System.Windows.Forms.MouseButtons.Left Then ' double click

                Dim Skill As Struct_Skill = AdminAPI.Skills(ListViewControl.GetDataSourceRowIndex(e.RowHandle))
                SnapIn.BeginInvokeIfRequired(Sub()
                                                 Try
                                                     SharedFunctions.ShowForm(New SkillForm(AdminAPI) With {.IsNew = False, .Skill = Skill})
                                                 Catch ex As Exception
                                                     GeneralTrace.Trace.Error(ex)
                                                 End Try
                                             End Sub)

            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub


    Protected Friend Overrides Sub On_Initialize(ByVal status As Microsoft.ManagementConsole.AsyncStatus)
    End Sub

    Protected Friend Overrides Sub On_Show()
        Try
            ' Binding and subscribing happen only on the first show, so the handlers are added
            ' once and match the single removal in OnShutdown.
            If ListViewControl.DataSource Is Nothing Then

                ListViewControl.DataSource = AdminAPI.Skills

                ' Adding, removing or resetting changes the row count, so the whole grid is
                ' repainted. A value change repaints only its own row, through Refresh.
                AddHandler AdminAPI.Skills.Reset, AddressOf CountChanged
                AddHandler AdminAPI.Skills.ValueAdded, AddressOf CountChanged
                AddHandler AdminAPI.Skills.ValueChanged, AddressOf Refresh
                AddHandler AdminAPI.Skills.ValueRemoved, AddressOf CountChanged

                ListViewControl.ActiveFilterEnabled = True
                ' Deleted and dummy skills stay in the data source but are hidden from the list.
                ListViewControl.ActiveFilterString = "[Deleted]=False and [IsDummy]=False"
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.Skills.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.Skills.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.Skills.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.Skills.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            ' In Finally, so the base shutdown runs even if removing a handler throws.
            MyBase.OnShutdown(status)
        End Try
    End Sub

    Private Sub Refresh(ByVal sender As Object, ByVal e As ValueEventArgs(Of Struct_Skill))
        Try
            ' IndexOf gives the data source index and GetRowHandle turns it into a view handle. A
            ' skill no longer in the collection is skipped, and UIRefreshWaiter is not signalled
            ' for it.
            If AdminAPI.Skills.Contains(e.Value) Then
                ListViewControl.RepaintRow(ListViewControl.GetRowHandle(AdminAPI.Skills.IndexOf(e.Value)))

                Me.UIRefreshWaiter.Set()
            End If

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub CountChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ListViewControl.RepaintAll()
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub OnConnected()
    End Sub

    Protected Friend Overrides Sub OnConnectionLost()
        ' Emptying the shared collection means the grid shows no skills left over from the lost
        ' connection.
        AdminAPI.Skills.Clear()
    End Sub

    Protected Friend Overrides Sub SetHeadLine()
    End Sub

    Protected Friend Overrides Sub OnDataRefresh()
    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub


    ''' <summary>
    ''' Declared WithEvents so that the Handles clause on Menu_New_ItemClick is attached. The same
    ''' item is reused every time the background popup opens.
    ''' </summary>
    Private WithEvents _AddSkillMenu As New DevExpress.XtraBars.BarStaticItem()

    Protected Friend Overrides Sub PopupMenu_BeforePopup(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Try

            ' Only administrators with Full permission get the Add item in the background popup.
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_Configuration) = Permissions.Base.Permission.Full Then

                _AddSkillMenu.Caption = Localizer.Localize("Add")
                _AddSkillMenu.Name = Localizer.Localize("Add")
                _AddSkillMenu.Glyph = SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.Skills, IconManager.ElementSelectionState.Unselected)
                AddContextMenuItem(_AddSkillMenu)
            End If

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Also called directly from executeMenuClick with a Nothing argument, which is fine because
    ''' neither argument is used.
    ''' </summary>
    Private Sub Menu_New_ItemClick(ByVal sender As Object, ByVal e As ItemClickEventArgs) Handles _AddSkillMenu.ItemClick
        Try

            SnapIn.BeginInvokeIfRequired(Sub()
                                             Try
                                                 SharedFunctions.ShowForm(New SkillForm(AdminAPI) With {.IsNew = True})
                                             Catch ex As Exception
                                                 GeneralTrace.Trace.Error(ex)
                                             End Try
                                         End Sub)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub ListView_CustomRowFilter(sender As Object, e As RowFilterEventArgs)

    End Sub

    Protected Friend Overrides Sub OnColumnFilterChanged()
    End Sub

    Private Sub ListViewSnapin_DelPressed(sender As Object, e As EventArgs) Handles MyBase.DelPressed
        Try
            Dim selectedSkill As Struct_Skill
            _contextMenu_SelectedSkills.Clear()
            ' Every selected row is collected without the duplicate check used by the right-click
            ' path.
            For Each rowHandle As Integer In GetSelectedRowHandles()
                selectedSkill = AdminAPI.Skills(ListViewControl.GetDataSourceRowIndex(rowHandle))
                _contextMenu_SelectedSkills.Add(selectedSkill)
            Next
            ' Without Full permission the key press only rebuilds the selection. Private or
            ' already deleted skills are still skipped inside executeMenuClick.
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_Configuration) = Permissions.Base.Permission.Full Then
                executeMenuClick("DELETE")
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub
End Class
