' Shows the server's user profile groups in a grid and offers property, delete, add and
' copy/paste-settings actions through a context menu, a popup item, double-click and the Delete
' key. On_Show binds the grid to AdminAPI.UserProfileGroups once and subscribes to its change
' events, which OnShutdown removes again. Grid row handles are mapped back to that collection
' through GetDataSourceRowIndex. The popup handler fills ContextMenu_SelectedProfileGroups and
' ProfileGroupFiredContext, which executeMenuClick then acts on, so a popup must precede a menu
' click. Forms and dialogs are opened through SnapIn.BeginInvokeIfRequired.
Imports wellevex.CoreLib
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports VellaTo
Imports VellaTo.GeneralDefinitions

Public Class UserProfilesListViewSnapin
	Inherits ListViewSnapin

	''' <summary>
	''' Source group stored by COPYPROPERTIES until PASTEPROPERTIES sends it and resets it to
	''' Nothing; while it is set, the context menu offers Paste instead of Copy.
	''' </summary>
	Private CopyFromUserProfileGroup As Struct_UserProfileGroup

#Region "Constructor"
	Sub New()
		SupportedFields = {"Name", "Active", "CalendarOpen", "Description"}
	End Sub
#End Region

#Region "ContextMenu"
	''' <summary>
	''' Groups a menu action applies to; refilled by the popup handler and by the Delete key handler
	''' before executeMenuClick reads it.
	''' </summary>
	Private ContextMenu_SelectedProfileGroups As New List(Of Struct_UserProfileGroup)
	Private ProfileGroupFiredContext As Struct_UserProfileGroup = Nothing
	Protected Friend Overrides Sub ContextMenuClicked(ByVal sender As Object, ByVal e As System.EventArgs)
		' Tags are upper-cased here, so executeMenuClick compares against upper-case tag strings.
		executeMenuClick(CType(sender, DevExpress.Utils.Menu.DXMenuItem).Tag.ToString.ToUpper)
	End Sub

	''' <summary>
	''' Runs the chosen action once per selected group, except PASTEPROPERTIES, which sends one
	''' request for all selected groups and leaves the loop. ADD is checked after the loop, so it
	''' runs exactly once and even when the selection list is empty.
	''' </summary>
	Private Sub executeMenuClick(Tag As String)
		Try
			For Each userProfileGroup As Struct_UserProfileGroup In ContextMenu_SelectedProfileGroups
				Select Case Tag
					Case "PROPERTY".ToUpper
						Me.SnapIn.BeginInvokeIfRequired(Sub()
															Try
																Dim f As New UserProfileGroupForm(AdminAPI) With {.IsNew = False, .UserProfileGroup = userProfileGroup}
																CCAdministrationShared.SharedFunctions.ShowForm(f)
															Catch ex As Exception
																VellaTo.GeneralTrace.Trace.Error(ex)
															End Try
														End Sub)

					Case "DELETE".ToUpper
						Me.SnapIn.BeginInvokeIfRequired(Sub()
															Try
																Dim SaveFrm As New SaveForm(AdminAPI)
																SaveFrm.InfoText.Text = wellevex.Localization.Localizer.Localize("AgentProfileDelete") & Environment.NewLine & userProfileGroup.Name
																SaveFrm.Text = wellevex.Localization.Localizer.Localize("AgentProfileDelete")

																Dim tmp As System.Windows.Forms.DialogResult = CCAdministrationShared.SharedFunctions.ShowDialog(SaveFrm)
																' Deletion is requested only when the confirmation
																' dialog returns OK; any other result leaves the
																' group untouched.
																If tmp <> System.Windows.Forms.DialogResult.OK Then Exit Sub
																AdminAPI.Request_Admin_Delete_AgentProfile(userProfileGroup)
															Catch ex As Exception
																VellaTo.GeneralTrace.Trace.Error(ex)
															End Try
														End Sub)
					Case "COPYPROPERTIES"
						' Stores the right-clicked group, not the loop's group, so repeating this
						' for each selected group stores the same value every time.
						CopyFromUserProfileGroup = ProfileGroupFiredContext
					Case "PASTEPROPERTIES"
						' All selected groups receive the source's settings in one request; the
						' stored source is then cleared, so the next menu shows Copy again.
						AdminAPI.Request_Admin_Copy_UserProfileGroupSettings(CopyFromUserProfileGroup.ID, VellaTo.GeneralFunctions.ToIDs(ContextMenu_SelectedProfileGroups))
						CopyFromUserProfileGroup = Nothing
						Exit For
				End Select
			Next
			If Tag = "ADD".ToUpper Then
				Menu_New_ItemClick(Me, Nothing)
			End If
		Catch ex As Exception
			CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
		End Try
	End Sub
	Protected Friend Overrides Sub GridView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
	End Sub
	Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)
		Try
			Dim hi As GridHitInfo = ListViewControl.CalcHitInfo(e.Point)
			' Selection state is reset on every popup, so a click outside a row leaves no groups
			' for the menu actions.
			ContextMenu_SelectedProfileGroups.Clear()
			ContextMenu = e.Menu
			ListViewControl.SelectRow(e.HitInfo.RowHandle)
			If hi.InRow Then
				' Existing items are cleared only for row hits; clicks outside rows keep the
				' menu's own items.
				If ContextMenu IsNot Nothing Then ContextMenu.Items.Clear()
				Try
					' The right-clicked group is added first, then the other selected rows without
					' duplicates; e.g. right-clicking row 2 while rows 2 and 4 are selected yields
					' the groups for 2, then 4.
					ProfileGroupFiredContext = AdminAPI.UserProfileGroups(ListViewControl.GetDataSourceRowIndex(hi.RowHandle))
					ContextMenu_SelectedProfileGroups.Add(ProfileGroupFiredContext)
					For Each i As Integer In ListViewControl.GetSelectedRows
						Dim tmp As Struct_UserProfileGroup = AdminAPI.UserProfileGroups(ListViewControl.GetDataSourceRowIndex(i))
						If Not ContextMenu_SelectedProfileGroups.Contains(tmp) Then ContextMenu_SelectedProfileGroups.Add(tmp)
					Next
				Catch ex As Exception
					CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
				End Try
				If ProfileGroupFiredContext IsNot Nothing Then
					' Full permission offers Properties and Delete, Read offers only Show under
					' the same PROPERTY tag, and any other level adds no entries here.
					If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Agent_ProfileConfiguration) = Permissions.Base.Permission.Full Then
						AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("Properties"), "PROPERTY", CCAdministrationShared.SharedFunctions.BitmapManager.GetImage(VellaTo.ControlTypes.UserProfile, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
						AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("Delete"), "DELETE", CCAdministrationShared.SharedFunctions.BitmapManager.GetImage(VellaTo.ControlTypes.Button, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
					ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Agent_ProfileConfiguration) = Permissions.Base.Permission.Read Then
						AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("Show"), "PROPERTY", CCAdministrationShared.SharedFunctions.BitmapManager.GetImage(VellaTo.ControlTypes.UserProfile, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
					End If

					If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Agent_ProfileConfiguration) = Permissions.Base.Permission.Full Then
						AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("Add"), "ADD", True, CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.UserProfileGroup, IconManager.ElementSelectionState.Unselected))

						' Copy and Paste alternate: once a source is stored, the menu offers
						' pasting it, with the source's name put in place of %A%.
						If CopyFromUserProfileGroup Is Nothing Then
							AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("CopyConfiguration"), "COPYPROPERTIES", True, CCAdministrationShared.SharedFunctions.BitmapManager.GetImage(VellaTo.ControlTypes.UserProfile, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
						Else
							AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("PasteConfiguration").Replace("%A%", CopyFromUserProfileGroup.Name), "PASTEPROPERTIES", True, CCAdministrationShared.SharedFunctions.BitmapManager.GetImage(VellaTo.ControlTypes.UserProfile, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small))
						End If
					End If
				End If
			End If
		Catch ex As Exception
			CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
		End Try
	End Sub

	Protected Friend Overrides Sub ListViewControl_RowClicked(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)
		Try
			' Only a left-button double-click opens the group's form.
			If ((CType(e, System.Windows.Forms.MouseEventArgs)).Clicks = 2) And ((CType(e, System.Windows.Forms.MouseEventArgs)).Button = System.Windows.Forms.MouseButtons.Left) Then
				Dim i As Integer = ListViewControl.GetDataSourceRowIndex(e.RowHandle)
				Dim ProfileGroup As Struct_UserProfileGroup = AdminAPI.UserProfileGroups(i)
				Me.SnapIn.BeginInvokeIfRequired(Sub()
													Try
														Dim f As New UserProfileGroupForm(AdminAPI) With {.UserProfileGroup = ProfileGroup}
														CCAdministrationShared.SharedFunctions.ShowForm(f)
													Catch ex As Exception
														VellaTo.GeneralTrace.Trace.Error(ex)
													End Try
												End Sub)
			End If
		Catch ex As Exception
			CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
		End Try
	End Sub
#End Region

	Protected Friend Overrides Sub On_Initialize(status As Microsoft.ManagementConsole.AsyncStatus)

	End Sub

	Protected Friend Overrides Sub On_Show()
		' The DataSource check makes binding and handler subscription happen only once, however
		' often the view is shown.
		If ListViewControl.DataSource Is Nothing Then
			ListViewControl.DataSource = AdminAPI.UserProfileGroups

			AddHandler AdminAPI.UserProfileGroups.Reset, AddressOf CountChanged
			AddHandler AdminAPI.UserProfileGroups.ValueAdded, AddressOf CountChanged
			AddHandler AdminAPI.UserProfileGroups.ValueChanged, AddressOf Refresh
			AddHandler AdminAPI.UserProfileGroups.ValueRemoved, AddressOf CountChanged
		End If
	End Sub

	Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
		' A shut-down view is not shown again, so the handlers from On_Show are removed here.
		Try
			RemoveHandler AdminAPI.UserProfileGroups.Reset, AddressOf CountChanged
			RemoveHandler AdminAPI.UserProfileGroups.ValueAdded, AddressOf CountChanged
			RemoveHandler AdminAPI.UserProfileGroups.ValueChanged, AddressOf Refresh
			RemoveHandler AdminAPI.UserProfileGroups.ValueRemoved, AddressOf CountChanged
		Catch ex As Exception
			VellaTo.GeneralTrace.Trace.Error(ex)
		Finally
			MyBase.OnShutdown(status)
		End Try
	End Sub

	''' <summary>
	''' Repaints only the changed row and signals UIRefreshWaiter; changes for groups not in the
	''' collection are ignored.
	''' </summary>
	Private Sub Refresh(ByVal sender As Object, ByVal e As Global.VellaTo.ValueEventArgs(Of Struct_UserProfileGroup))
		If AdminAPI.UserProfileGroups.Contains(e.Value) Then
			ListViewControl.RepaintRow(ListViewControl.GetRowHandle(AdminAPI.UserProfileGroups.IndexOf(e.Value)))
			UIRefreshWaiter.Set()
		End If
	End Sub
	''' <summary>
	''' Additions, removals and resets change the row count, so the whole grid is repainted.
	''' </summary>
	Private Sub CountChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		ListViewControl.RepaintAll()
	End Sub

	Protected Friend Overrides Sub OnConnected()

	End Sub

	Protected Friend Overrides Sub OnConnectionLost()
		' Empties the collection the grid is bound to once the connection drops.
		AdminAPI.UserProfileGroups.Clear()
	End Sub
	Protected Friend Overrides Sub SetHeadLine()
		Me.SnapIn.BeginInvokeIfRequired(Sub()
											Try
												' Counts only groups that are both active and
												' calendar-open; e.g. 3 such groups out of 5 give
												' the localized label followed by ": 3".
												DescriptionBarText = String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("UserProfileGroup"), AdminAPI.UserProfileGroups.Values.Where(Function(ProfileGroups) ProfileGroups.CalendarOpen And ProfileGroups.Active).Count)
											Catch ex As Exception
												VellaTo.GeneralTrace.Trace.Error(ex)
											End Try
										End Sub)
	End Sub

	Protected Friend Overrides Sub OnDataRefresh()
	End Sub
	Protected Friend Overrides Sub ListViewMenu_BeforePopup(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
	End Sub
	Protected Friend Overrides Sub ListViewPopupMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs)
	End Sub

	Private WithEvents Menu_New As New DevExpress.XtraBars.BarStaticItem
	''' <summary>
	''' The Add item is added to the popup only when the administrator has Full permission on
	''' profile configuration.
	''' </summary>
	Protected Friend Overrides Sub PopupMenu_BeforePopup(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
		If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Agent_ProfileConfiguration) = Permissions.Base.Permission.Full Then
			Menu_New.Caption = wellevex.Localization.Localizer.Localize("Add")
			Menu_New.Name = wellevex.Localization.Localizer.Localize("Add")
			Menu_New.Glyph = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.UserProfileGroup, IconManager.ElementSelectionState.Unselected)
			AddContextMenuItem(Menu_New)
		End If
	End Sub
	''' <summary>
	''' Also called directly by executeMenuClick for the ADD tag with Nothing as event args; it
	''' opens an empty form marked IsNew.
	''' </summary>
	Private Sub Menu_New_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_New.ItemClick
		Try
			Me.SnapIn.BeginInvokeIfRequired(Sub()
												Try
													Dim f As New UserProfileGroupForm(AdminAPI) With {.IsNew = True}
													CCAdministrationShared.SharedFunctions.ShowForm(f)
												Catch ex As Exception
													VellaTo.GeneralTrace.Trace.Error(ex)
												End Try
											End Sub)
		Catch ex As Exception
		End Try
	End Sub
	''' <summary>
	''' Supplies each row's unbound column value as a small icon built from the group at the same
	''' source index.
	''' </summary>
	Public Sub ListViewControl_CustomUnboundColumnData(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
		Try
			Dim Item As Struct_UserProfileGroup = AdminAPI.UserProfileGroups(e.ListSourceRowIndex)
			e.Value = CCAdministrationShared.SharedFunctions.BitmapManager.GetImage(Item, IconManager.IconSize.Small)
		Catch ex As Exception
			VellaTo.GeneralTrace.Trace.Error(ex)
		End Try
	End Sub
	Protected Friend Overrides Sub ListView_CustomRowFilter(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs)
	End Sub
	Protected Friend Overrides Sub OnColumnFilterChanged()
	End Sub

	Private Sub ListViewSnapin_DelPressed(sender As Object, e As EventArgs) Handles Me.DelPressed
		Try
			' The Delete key does nothing without Full permission; otherwise it reuses the
			' context-menu delete path with the currently selected rows, so each selected group
			' gets its own confirmation.
			If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Agent_ProfileConfiguration) <> Permissions.Base.Permission.Full Then Exit Sub
			ContextMenu_SelectedProfileGroups.Clear()
			For Each RowHandle As Integer In GetSelectedRowHandles()
				Dim Item As Struct_UserProfileGroup = AdminAPI.UserProfileGroups(ListViewControl.GetDataSourceRowIndex(RowHandle))
				ContextMenu_SelectedProfileGroups.Add(Item)
			Next
			executeMenuClick("DELETE")
		Catch ex As Exception
			VellaTo.GeneralTrace.Trace.Error(ex)
		End Try
	End Sub
End Class
