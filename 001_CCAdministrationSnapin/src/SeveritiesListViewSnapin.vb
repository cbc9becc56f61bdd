' Shows the alarm system's severities from AdminAPI.Severities in a DevExpress grid with an icon
' column, localized event-log text and a context menu gated by permissions. On_Show binds the grid
' to the collection once and subscribes to its change events, which repaint one row or the whole
' grid; OnShutdown removes the same handlers. A right-click or the Delete key fills
' ContextMenu_SelectedSeverities, and executeMenuClick then applies the chosen tag to each entry
' in it. Moving a severity up or down swaps its numeric level with the neighbouring level and
' saves each changed entry through AdminAPI.
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Imports System.ComponentModel

Imports VellaTo
Imports VellaTo.AlarmSystem
Imports VellaTo.GeneralTrace
Imports VellaTo.Permissions
Imports VellaTo.Permissions.Base
Imports wellevex.Localization
Imports CCAdministrationShared
Imports CCAdministrationShared.SharedFunctions

Imports IconManager


Public Class SeveritiesListViewSnapin

	Inherits ListViewSnapin

	''' <summary>
	''' Filled by ListViewControl_PopupMenuShowing and the Delete-key handler and read by
	''' executeMenuClick; it is cleared before each refill so an action reaches only the current
	''' selection.
	''' </summary>
	Private ContextMenu_SelectedSeverities As List(Of Severity) = New List(Of Severity)()
	''' <summary>
	''' Row entries (properties, delete, higher, lower) are added to the menu only while this holds
	''' a severity.
	''' </summary>
	Private SeverityFiredContext As Severity = Nothing

	''' <summary>
	''' ListSourceRowIndex indexes the bound data source, which On_Show sets to AdminAPI.Severities,
	''' so it picks the row's severity directly; the unbound cell gets that severity's small icon.
	''' </summary>
	Public Sub ListViewControl_CustomUnboundColumnData(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
		Try
			Dim currentData As Severity = AdminAPI.Severities(e.ListSourceRowIndex)

			e.Value = CCAdministrationShared.SharedFunctions.BitmapManager.GetImage(currentData, IconSize.Small)
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	Protected Friend Overrides Sub ContextMenuClicked(ByVal sender As Object, ByVal e As EventArgs)
		' The tag is upper-cased, so the Select Case in executeMenuClick matches however the tag
		' was cased when the entry was added.
		executeMenuClick((DirectCast(sender, DXMenuItem)).Tag.ToString.ToUpper)
	End Sub

	Private Sub executeMenuClick(ByVal Tag As String)
		Try

			' Each action runs once per collected severity; with three rows selected, PROPERTIES
			' opens three modal dialogs in turn and DELETE asks three confirmations.
			For Each ContextMenu_SelectedSeverity As Severity In ContextMenu_SelectedSeverities
				Select Case Tag
					Case "PROPERTIES".ToUpper
						Dim f As New SeverityForm(AdminAPI) With {.Severity = ContextMenu_SelectedSeverity}
						CCAdministrationShared.SharedFunctions.ShowDialog(f)
					Case "UP".ToUpper
						SeverityUP(ContextMenu_SelectedSeverity)
					Case "DOWN".ToUpper
						SeverityDown(ContextMenu_SelectedSeverity)
					Case "DELETE".ToUpper
						Dim f As New SaveForm(AdminAPI)
						f.InfoText.Text = Localizer.Localize("DeleteSeverity") & ": " & ContextMenu_SelectedSeverity.Name

						' Only an OK result requests the delete; a cancel skips just this severity
						' and the loop goes on with the next one.
						If CCAdministrationShared.SharedFunctions.ShowDialog(f) = DialogResult.OK Then
							AdminAPI.Request_Delete_Severity(ContextMenu_SelectedSeverity)
						End If
				End Select
			Next
			' ADD sits outside the loop, so it runs once whether zero or many severities are
			' selected; it reuses the toolbar handler with no event args.
			If Tag = "ADD".ToUpper Then
				Menu_New_ItemClick(Me, Nothing)
			End If
		Catch ex As Exception
			AdminTrace.Error(ex)
		End Try

	End Sub

	Protected Friend Overrides Sub GridView_CustomDrawCell(ByVal sender As Object, ByVal e As RowCellCustomDrawEventArgs)
		Try
			' The Eventlog cell holds an EventLogType value; only its display text is replaced by
			' the localized name, and the underlying value is left unchanged.
			If e.Column.FieldName = "Eventlog" Then
				e.DisplayText = Localizer.Localize(CType(e.CellValue, EventLogType))
			End If
		Catch ex As Exception
			AdminTrace.Error(ex)
		End Try


	End Sub
	Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(ByVal sender As Object, ByVal e As PopupMenuShowingEventArgs)
		Try
			Dim cacheHitInfo = ListViewControl.CalcHitInfo(e.Point)

			ContextMenu_SelectedSeverities.Clear()
			' The menu being shown is kept so the entries added below attach to it.
			ContextMenu = e.Menu
			ListViewControl.SelectRow(e.HitInfo.RowHandle)

			If cacheHitInfo.InRow = True Then
				If ContextMenu IsNot Nothing Then
					DirectCast(ContextMenu, DXSubMenuItem).Items.Clear()
				End If
				Try
					' The clicked row goes in first so it leads the list, and selected rows follow
					' with duplicates skipped; clicking row 2 while rows 1 and 2 are selected
					' gives [2, 1].
					SeverityFiredContext = AdminAPI.Severities(ListViewControl.GetDataSourceRowIndex(cacheHitInfo.RowHandle))
					ContextMenu_SelectedSeverities.Add(SeverityFiredContext)

					For Each rowHandle In ListViewControl.GetSelectedRows()
						Dim newEntry = AdminAPI.Severities(ListViewControl.GetDataSourceRowIndex(rowHandle))
						If ContextMenu_SelectedSeverities.Contains(newEntry) = False Then
							ContextMenu_SelectedSeverities.Add(newEntry)
						End If
					Next
				Catch ex As Exception
					AdminTrace.Error(ex)
				End Try
				If Not SeverityFiredContext Is Nothing Then


					' Row entries appear only for Full permission on Severities.
					If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Severities) = VellaTo.Permissions.Base.Permission.Full Then

						AddContextMenuEntry(DirectCast(ContextMenu, DXSubMenuItem), Localizer.Localize("Properties"), "PROPERTIES", CCAdministrationShared.SharedFunctions.BitmapManager.GetImage(ControlTypes.Severity, ControlState.GREEN, IconSize.Small))
						AddContextMenuEntry(DirectCast(ContextMenu, DXSubMenuItem), Localizer.Localize("Delete"), "DELETE", CCAdministrationShared.SharedFunctions.BitmapManager.GetImage(ControlTypes.Delete, ControlState.GRAY, IconSize.Small))
						AddContextMenuEntry(ContextMenu, Localizer.Localize("Higher"), "UP", True, CCAdministrationShared.SharedFunctions.BitmapManager.GetImage(ControlTypes.MoveUp, ControlState.GREEN, IconSize.Small))
						AddContextMenuEntry(DirectCast(ContextMenu, DXSubMenuItem), Localizer.Localize("Lower"), "DOWN", CCAdministrationShared.SharedFunctions.BitmapManager.GetImage(ControlTypes.MoveDown, ControlState.GREEN, IconSize.Small))
					End If

				End If
			End If
			' Add is offered whether or not the click hit a row, still only with Full permission.
			If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Severities) = VellaTo.Permissions.Base.Permission.Full Then
				AddContextMenuEntry(ContextMenu, Localizer.Localize("Add"), "ADD", True, CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(AdminBitmapElementType.AlarmConfiguration, ElementSelectionState.Unselected))
			End If
		Catch ex As Exception
			AdminTrace.Error(ex)
		End Try
	End Sub

	Protected Friend Overrides Sub ListViewControl_RowClicked(ByVal sender As Object, ByVal e As RowClickEventArgs)
		Try
			' Only a left double-click opens the form; the event args are cast to MouseEventArgs
			' to read the click count and button.
			If CType(e, MouseEventArgs).Clicks = 2 And (CType(e, MouseEventArgs).Button = System.Windows.Forms.MouseButtons.Left) Then
				Dim IDown_current_dataIndex As Integer = ListViewControl.GetDataSourceRowIndex(e.RowHandle)
				Dim current_data = AdminAPI.Severities(IDown_current_dataIndex)
				' The form is opened non-modally through the snap-in's BeginInvokeIfRequired,
				' unlike the modal dialog from the Properties menu entry; current_data is captured
				' before the call.
				SnapIn.BeginInvokeIfRequired(Sub()
					Try
						Dim f As New SeverityForm(AdminAPI) With {.Severity = current_data}
						CCAdministrationShared.SharedFunctions.ShowForm(f)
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
		' DataSource is Nothing only on the first show, so the handlers are attached once per view
		' however often it is shown.
		If ListViewControl.DataSource Is Nothing Then
			ListViewControl.DataSource = AdminAPI.Severities

			AddHandler AdminAPI.Severities.Reset, AddressOf Me.CountChanged
			AddHandler AdminAPI.Severities.ValueAdded, AddressOf Me.CountChanged

			' A changed value repaints only its own row, while a reset, add or remove repaints the
			' whole grid.
			AddHandler AdminAPI.Severities.ValueChanged, AddressOf Me.Refresh

			AddHandler AdminAPI.Severities.ValueRemoved, AddressOf Me.CountChanged
		End If
	End Sub

	Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
		' A shut-down view is not shown again, so the handlers from On_Show are removed here.
		Try
			RemoveHandler AdminAPI.Severities.Reset, AddressOf Me.CountChanged
			RemoveHandler AdminAPI.Severities.ValueAdded, AddressOf Me.CountChanged
			RemoveHandler AdminAPI.Severities.ValueChanged, AddressOf Me.Refresh
			RemoveHandler AdminAPI.Severities.ValueRemoved, AddressOf Me.CountChanged
		Catch ex As Exception
			VellaTo.GeneralTrace.Trace.Error(ex)
		Finally
			MyBase.OnShutdown(status)
		End Try
	End Sub

	Private Sub Refresh(ByVal sender As Object, ByVal e As ValueEventArgs(Of Severity))
		' The row handle comes from the severity's position in the collection; a severity no
		' longer in it is ignored, and UIRefreshWaiter is signalled only after a repaint.
		If AdminAPI.Severities.Contains(e.Value) Then
			ListViewControl.RepaintRow(ListViewControl.GetRowHandle(AdminAPI.Severities.IndexOf(e.Value)))
			UIRefreshWaiter.Set()
		End If
	End Sub

	Private Sub CountChanged(ByVal sender As Object, ByVal e As EventArgs)
		ListViewControl.RepaintAll()
	End Sub

	Protected Friend Overrides Sub OnConnected()
	End Sub

	Protected Friend Overrides Sub OnConnectionLost()
		' Losing the connection empties the shared collection that the grid is bound to.
		AdminAPI.Severities.Clear()
	End Sub


	Protected Friend Overrides Sub SetHeadLine()

	End Sub

	Public Sub New()
		' Eventlog here is the same field name that GridView_CustomDrawCell localizes.
		SupportedFields = {"Severity", "Name", "Description", "Eventlog", "SendEMail", "SendSnmp"}
	End Sub

	Protected Friend Overrides Sub OnDataRefresh()
	End Sub

	Protected Friend Overrides Sub ListViewMenu_BeforePopup(ByVal sender As Object, ByVal e As CancelEventArgs)
	End Sub

	Protected Friend Overrides Sub ListViewPopupMenu_Popup(ByVal sender As Object, ByVal e As EventArgs)
	End Sub

	Private WithEvents Menu_New As New BarStaticItem
	Protected Friend Overrides Sub PopupMenu_BeforePopup(ByVal sender As Object, ByVal e As CancelEventArgs)

		' Root administrators get the Add entry even without Full permission on Severities.
		If AdminAPI.LoggedinAdministrator.IsRootAdmin = True OrElse AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Severities) = VellaTo.Permissions.Base.Permission.Full Then
			Menu_New.Caption = Localizer.Localize("Add")
			Menu_New.Name = "Add"
			Menu_New.Glyph = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(AdminBitmapElementType.AlarmConfiguration, ElementSelectionState.Unselected)
			AddContextMenuItem(Menu_New)
		End If

	End Sub


	Private Sub Menu_New_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_New.ItemClick
		Try
			SnapIn.BeginInvokeIfRequired(Sub()
				Try
					' A Nothing severity opens the form for a new entry.
					Dim f As New SeverityForm(AdminAPI) With {.Severity = Nothing}
					CCAdministrationShared.SharedFunctions.ShowForm(f)
				Catch ex As Exception
					Trace.Error(ex)
				End Try
			End Sub)
		Catch ex As Exception
		End Try
	End Sub

	Protected Friend Overrides Sub ListView_CustomRowFilter(ByVal sender As Object, ByVal e As RowFilterEventArgs)

	End Sub

	''' <summary>
	''' Higher means a smaller number: at level 3, entries at 3 become 2 and entries at 2 become 3,
	''' each saved. Every entry is tested once, so a swapped entry is not swapped back, and nothing
	''' moves at the minimum level.
	''' </summary>
	Private Sub SeverityUP(ByVal Severity As Severity)
		Try
			Dim Level As Integer = Severity.Severity
			Select Case Level
				Case > MinLevel()
					For Each s As Severity In AdminAPI.Severities

						If s.Severity = Level Then
							s.Severity -= 1
							AdminAPI.Request_Save_Severity(s)
						ElseIf s.Severity = Level - 1 Then
							s.Severity += 1
							AdminAPI.Request_Save_Severity(s)
						End If
					Next
			End Select
		Catch ex As Exception
			AdminTrace.Error(ex)
		End Try
	End Sub
	''' <summary>
	''' Mirrors SeverityUP: at level 3 with a maximum of 5, entries at 3 become 4 and entries at 4
	''' become 3; nothing moves at the maximum level.
	''' </summary>
	Private Sub SeverityDown(ByVal Severity As Severity)
		Try
			Dim Level As Integer = Severity.Severity
			Select Case Level
				Case < MaxLevel()
					For Each s As Severity In AdminAPI.Severities

						If s.Severity = Level Then
							s.Severity += 1
							AdminAPI.Request_Save_Severity(s)
						ElseIf s.Severity = Level + 1 Then
							s.Severity -= 1
							AdminAPI.Request_Save_Severity(s)
						End If

					Next
			End Select
		Catch ex As Exception
			AdminTrace.Error(ex)
		End Try
	End Sub
	Private Function MaxLevel() As Integer
		' Starting at Integer.MinValue lets the first severity replace it; an empty collection
		' returns Integer.MinValue, so no level compares below it, and a Nothing collection gives
		' 0.
		Dim DataMaxLevel As Integer = Integer.MinValue
		Try
			If AdminAPI.Severities IsNot Nothing Then
				For Each s As Severity In AdminAPI.Severities
					If s.Severity > DataMaxLevel Then DataMaxLevel = s.Severity
				Next
			Else
				DataMaxLevel = 0
			End If
		Catch ex As Exception
			AdminTrace.Error(ex)
		End Try
		Return DataMaxLevel
	End Function
	Private Function MinLevel() As Integer
		' Starting at Integer.MaxValue lets the first severity replace it; an empty collection
		' returns Integer.MaxValue, so no level compares above it.
		Dim DataMinLevel As Integer = Integer.MaxValue
		Try
			If AdminAPI.Severities IsNot Nothing Then
				For Each s As Severity In AdminAPI.Severities
					If s.Severity < DataMinLevel Then DataMinLevel = s.Severity
				Next
			Else
				DataMinLevel = 0
			End If
		Catch ex As Exception
			AdminTrace.Error(ex)
		End Try
		Return DataMinLevel
	End Function

	Protected Friend Overrides Sub OnColumnFilterChanged()
	End Sub

	Private Sub ListViewSnapin_DelPressed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DelPressed
		Try

			ContextMenu_SelectedSeverities.Clear()
			' The Delete key uses only the selected rows and goes through the same per-severity
			' confirmation as the menu, and only with Full permission.
			For Each RowHandle As Integer In GetSelectedRowHandles()
				Dim newEntry = AdminAPI.Severities(ListViewControl.GetDataSourceRowIndex(RowHandle))
				ContextMenu_SelectedSeverities.Add(newEntry)
			Next
			If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Severities) = VellaTo.Permissions.Base.Permission.Full Then
				executeMenuClick("DELETE")
			End If

		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

End Class
