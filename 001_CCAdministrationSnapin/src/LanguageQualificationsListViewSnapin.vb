' Lists the administration API's language qualifications in a grid and offers viewing, adding,
' deleting and reordering them. On first show the grid is bound to
' AdminAPI.LanguageQualifications, and the grid is repainted on that list's Reset, ValueAdded,
' ValueChanged and ValueRemoved events until OnShutdown detaches the handlers. A right-click
' collects the clicked row plus any other selected rows into
' ContextMenu_SelectedLanguageQualifications. It then builds menu entries from the logged-in
' administrator's permission for language qualifications. A chosen entry's tag goes to
' executeMenuClick, which applies the action to each collected qualification. The Delete key fills
' the same list and reuses the delete path.
Imports System.Windows
Imports System.ComponentModel
Imports VellaTo
Imports System.Collections.Generic
Imports DevExpress.XtraGrid.Views.Grid
Imports CCAdministrationShared.SharedFunctions
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.Utils.Menu
Imports wellevex.Localization
Imports DevExpress.XtraEditors


Public Class LanguageQualificationsListViewSnapin

    Inherits ListViewSnapin

    ''' <summary>
    ''' Interner Member
    ''' </summary>
    ''' <remarks></remarks>
    Private _disposed As Boolean = False

    ''' <summary>
    ''' Im Kontextmenü selektierte Sprachqualifikationen
    ''' </summary>
    ''' <remarks>die derzeit selektierten Sprachqualifikationen</remarks>
    Private ContextMenu_SelectedLanguageQualifications As New List(Of GeneralDefinitions.Struct_LanguageQualification)

    ''' <summary>
    ''' Sprachqualifikation, auf der das Kontextmenü geöffnet wurde
    ''' </summary>
    ''' <remarks></remarks>
    Private LanguageQualificationFiredContext As GeneralDefinitions.Struct_LanguageQualification = Nothing


    ''' <summary>
    ''' Disposed das Objekt
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        Try

            ' The _disposed flag makes repeated Dispose calls release Menu_New once, while the
            ' Finally block still passes every call on to the base class.
            If Not Me._disposed Then
                If disposing Then
                    ' dispose managed state (managed objects).
                    If Me.Menu_New IsNot Nothing Then
                        Me.Menu_New.Dispose()
                        Me.Menu_New = Nothing
                    End If
                End If

                Me._disposed = True
            End If
        Catch ex As Exception

        Finally
            ' Runs in Finally so base disposal happens even when disposing Menu_New throws; that
            ' exception is swallowed by the empty Catch.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Fügt die Spalte "Icon" hinzu
    ''' </summary>
    ''' <param name="sender">Sender des Events</param>
    ''' <param name="e">Eventdaten</param>
    ''' <remarks></remarks>
    Public Sub ListViewControl_CustomUnboundColumnData(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try

            ' e.ListSourceRowIndex is a data-source index, so it indexes the bound list directly;
            ' it stays correct when the grid is sorted.
            Dim objQuali As GeneralDefinitions.Struct_LanguageQualification = AdminAPI.LanguageQualifications.Item(e.ListSourceRowIndex)
            ' The unbound icon column gets the small bitmap for this qualification; a lookup
            ' failure is traced and leaves the cell empty.
            e.Value = BitmapManager.GetImage(objQuali, IconManager.IconSize.Small)

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Führt einen Kontextzweig aus
    ''' </summary>
    ''' <param name="sender">Senderobjekt des Events</param>
    ''' <param name="e">Eventdaten</param>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub ContextMenuClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The tag is upper-cased before dispatch, so "Property" and "PROPERTY" both reach the same
        ' branch in executeMenuClick.
        Me.executeMenuClick(DirectCast(sender, DXMenuItem).Tag.ToString().ToUpper())
    End Sub

    ''' <summary>
    ''' Führt den Menueclick aus
    ''' </summary>
    ''' <param name="Tag"></param>
    ''' <remarks></remarks>
    Private Sub executeMenuClick(ByVal Tag As String)
        Try

            ' Per-item actions run once for each collected qualification; with an empty list none
            ' run, but ADD is still handled after the loop.
            For Each Qualification As GeneralDefinitions.Struct_LanguageQualification In ContextMenu_SelectedLanguageQualifications
                Select Case Tag
                    ' The literal is upper-cased to match the upper-cased tag, and each selected
                    ' qualification opens its own properties form.
                    Case "Property".ToUpper()
                        ' Form creation is queued through the snap-in's BeginInvokeIfRequired;
                        ' errors inside the lambda are traced there and do not reach the outer
                        ' Catch.
                        Me.SnapIn.BeginInvokeIfRequired(Sub()
                                                            Try
                                                                Dim QualificationForm As New LanguageQualificationForm(AdminAPI) With {.Qualification = Qualification}
                                                                ShowForm(QualificationForm)
                                                            Catch ex As Exception
                                                                GeneralTrace.Trace.Error(ex)
                                                            End Try
                                                        End Sub)

                    Case "Delete".ToUpper()
                        Me.SnapIn.BeginInvokeIfRequired(Sub()
                                                            Try
                                                                'confirmation form
                                                                Dim SaveForm As New SaveForm(AdminAPI)
                                                                ' The confirmation text ends with the
                                                                ' qualification's name, so a multi-row delete shows
                                                                ' one dialog per qualification.
                                                                SaveForm.InfoText.Text = Localizer.Localize("LanguageQualificationDelete") & Environment.NewLine & Qualification.Name
                                                                SaveForm.Text = Localizer.Localize("LanguageQualificationDelete")


                                                                'showing form
                                                                Dim DialogResult As DialogResult = ShowDialog(SaveForm)

                                                                'exit, if dialogresult = cancel
                                                                If DialogResult <> System.Windows.Forms.DialogResult.OK Then Exit Sub

                                                                ' The delete request is sent only after OK; any
                                                                ' other result ends this qualification's lambda, and
                                                                ' the other queued confirmations still appear.
                                                                AdminAPI.Request_Admin_Delete_LanguageQualification(Qualification)


                                                            Catch ex As Exception
                                                                GeneralTrace.Trace.Error(ex)
                                                            End Try
                                                        End Sub)
                    Case "Up".ToUpper()
                        ' Moves are applied one qualification at a time in list order, and each
                        ' move sends its own save request.
                        LanguageUP(Qualification)
                    Case "Down".ToUpper()
                        LanguageDown(Qualification)
                End Select
            Next

            ' Handled outside the loop so the new-entry form opens once, however many rows
            ' (including none) were collected.
            If Tag = "ADD" Then
                ' Passes Nothing as event args; Menu_New_ItemClick does not read them.
                Menu_New_ItemClick(Me, Nothing)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Zeichnet die Zellen
    ''' </summary>
    ''' <param name="sender">Sender des Events</param>
    ''' <param name="e">Events-DAten</param>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub GridView_CustomDrawCell(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)

    End Sub

    ''' <summary>
    ''' ZEigt, sofern dazu berechtigt das KOntextmenü an
    ''' </summary>
    ''' <param name="sender">sender des Events</param>
    ''' <param name="e">contextmenu-daten</param>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)

        Try
            ' Hit info for the menu point decides whether the click landed on a row; a click on
            ' empty space adds no entries here.
            Dim hi As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = Me.ListViewControl.CalcHitInfo(e.Point)

            'Menü löschen
            Me.ContextMenu_SelectedLanguageQualifications.Clear()
            ' Stores the grid's popup menu so the AddContextMenuEntry calls below add their
            ' entries to the menu actually being shown.
            Me.ContextMenu = e.Menu
            ' Selects the clicked row before GetSelectedRows is read below.
            Me.ListViewControl.SelectRow(e.HitInfo.RowHandle)

            If hi.InRow Then

                'Kontextmenü leer machen
                If Me.ContextMenu IsNot Nothing Then
                    ' Clears the menu's existing items first, so only the permission-dependent
                    ' entries added below remain.
                    Me.ContextMenu.Items.Clear()
                End If

                'alle Sprachqualifikationen sammeln, welche selektiert sind
                Try
                    ' The clicked row is converted from a row handle to a data-source index and
                    ' added first, so it is handled first in executeMenuClick.
                    Me.LanguageQualificationFiredContext = AdminAPI.LanguageQualifications.Item(Me.ListViewControl.GetDataSourceRowIndex(hi.RowHandle))
                    ContextMenu_SelectedLanguageQualifications.Add(Me.LanguageQualificationFiredContext)

                    For Each RowHandle As Integer In Me.ListViewControl.GetSelectedRows
                        Dim Qualification As GeneralDefinitions.Struct_LanguageQualification = Me.AdminAPI.LanguageQualifications.Item(ListViewControl.GetDataSourceRowIndex(RowHandle))
                        ' The Contains check skips the clicked row, which is normally also
                        ' selected; this stops the same action from running on it twice.
                        If Me.ContextMenu_SelectedLanguageQualifications.Contains(Qualification) = False Then
                            Me.ContextMenu_SelectedLanguageQualifications.Add(Qualification)
                        End If
                    Next
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try

                ' Row-specific entries need a resolved qualification; if the lookup threw before
                ' assignment, the field keeps its earlier value.
                If Me.LanguageQualificationFiredContext IsNot Nothing Then
                    ' Full permission gives Properties, Delete, Higher and Lower; Read gives only
                    ' Show, which opens the same properties form via the PROPERTY tag.
                    If Me.AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Language_Qualification) = Permissions.Base.Permission.Full Then
                        AddContextMenuEntry(Me.ContextMenu, Localizer.Localize("Properties"), "PROPERTY", BitmapManager.GetImage(VellaTo.ControlTypes.Properties, IconManager.ControlState.GREEN))
                        AddContextMenuEntry(Me.ContextMenu, Localizer.Localize("Delete"), "DELETE", BitmapManager.GetImage(VellaTo.ControlTypes.Delete))
                        AddContextMenuEntry(Me.ContextMenu, Localizer.Localize("Higher"), "UP", True, BitmapManager.GetImage(VellaTo.ControlTypes.MoveUp))
                        AddContextMenuEntry(Me.ContextMenu, Localizer.Localize("Lower"), "DOWN", BitmapManager.GetImage(VellaTo.ControlTypes.MoveDown))

                    ElseIf Me.AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Language_Qualification) = Permissions.Base.Permission.Read Then
                        AddContextMenuEntry(Me.ContextMenu, Localizer.Localize("Show"), "PROPERTY", BitmapManager.GetImage(VellaTo.ControlTypes.Properties, IconManager.ControlState.GREEN))
                    End If
                End If

                ' Add depends only on Full permission, not on the resolved qualification, but it
                ' is still reached only when the click hit a row.
                If Me.AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Language_Qualification) = Permissions.Base.Permission.Full Then
                    AddContextMenuEntry(Me.ContextMenu, Localizer.Localize("Add"), "ADD", True, SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.LanguageQualifications))
                End If

            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Öffnet die Eigenschaften
    ''' </summary>
    ''' <param name="sender">Sender des Events</param>
    ''' <param name="e">Eventdaten-Objekt</param>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub ListViewControl_RowClicked(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)
        Try
            ' RowClickEventArgs derives from MouseEventArgs, so the cast exposes Clicks and
            ' Button; only a left double-click opens the form.
            If CType(e, MouseEventArgs).Clicks = 2 And CType(e, MouseEventArgs).Button = Forms.MouseButtons.Left Then

                ' Despite its name, the variable holds a data-source index, which is what
                ' LanguageQualifications.Item expects.
                Dim rowhandle As Integer = Me.ListViewControl.GetDataSourceRowIndex(e.RowHandle)
                Dim Qualification As GeneralDefinitions.Struct_LanguageQualification = Me.AdminAPI.LanguageQualifications.Item(rowhandle)

                ' Same form as the PROPERTY menu entry, but for the double-clicked row alone
                ' rather than the collected selection.
                Me.SnapIn.BeginInvokeIfRequired(Sub()
                                                    Try
                                                        Dim QualificationForm As New LanguageQualificationForm(AdminAPI) With {.Qualification = Qualification}
                                                        ShowForm(QualificationForm)
                                                    Catch ex As Exception
                                                        GeneralTrace.Trace.Error(ex)
                                                    End Try
                                                End Sub)
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Initializes the snapin. This method is called the first time the snapin
    ''' is selected.
    ''' </summary>
    ''' <param name="status"></param>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub On_Initialize(ByVal status As Microsoft.ManagementConsole.AsyncStatus)
    End Sub

    ''' <summary>
    ''' Zeigt die Sprachqualifikationen an
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub On_Show()

        ' The Nothing check makes binding and handler registration happen once, so showing the
        ' view again does not stack duplicate handlers.
        If Me.ListViewControl.DataSource Is Nothing Then
            Me.ListViewControl.DataSource = Me.AdminAPI.LanguageQualifications
            ' Events that change the row count repaint the whole grid; ValueChanged goes to
            ' Refresh, which repaints only the affected row.
            AddHandler Me.AdminAPI.LanguageQualifications.Reset, AddressOf CountChanged
            AddHandler Me.AdminAPI.LanguageQualifications.ValueAdded, AddressOf CountChanged
            AddHandler Me.AdminAPI.LanguageQualifications.ValueChanged, AddressOf Refresh
            AddHandler Me.AdminAPI.LanguageQualifications.ValueRemoved, AddressOf CountChanged
        End If
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler Me.AdminAPI.LanguageQualifications.Reset, AddressOf CountChanged
            RemoveHandler Me.AdminAPI.LanguageQualifications.ValueAdded, AddressOf CountChanged
            RemoveHandler Me.AdminAPI.LanguageQualifications.ValueChanged, AddressOf Refresh
            RemoveHandler Me.AdminAPI.LanguageQualifications.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            MyBase.OnShutdown(status)
        End Try
    End Sub

    ''' <summary>
    ''' Repaintet auf Datenbankänderung
    ''' </summary>
    ''' <param name="sender">Sender des Events</param>
    ''' <param name="e">Eventdaten</param>
    ''' <remarks></remarks>
    Private Sub Refresh(ByVal sender As Object, ByVal e As ValueEventArgs(Of GeneralDefinitions.Struct_LanguageQualification))
        ' Ignores values no longer in the list. IndexOf gives the list position, and GetRowHandle
        ' maps it to the grid's row handle for RepaintRow.
        If Me.AdminAPI.LanguageQualifications.Contains(e.Value) Then
            Me.ListViewControl.RepaintRow(Me.ListViewControl.GetRowHandle(Me.AdminAPI.LanguageQualifications.IndexOf(e.Value)))
            ' UIRefreshWaiter is signalled only when a row was actually repainted.
            UIRefreshWaiter.[Set]()
        End If
    End Sub

    ''' <summary>
    ''' Repaintet auf Datenbankdatenänderung
    ''' </summary>
    ''' <param name="sender">Sender des Events</param>
    ''' <param name="e">Eventdaten</param>
    ''' <remarks></remarks>
    Private Sub CountChanged(ByVal sender As Object, ByVal e As EventArgs)
        Me.ListViewControl.RepaintAll()
    End Sub

    ''' <summary>
    ''' Das Snapin wird an eine Arbeitsgruppe angebunden
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub OnConnected()
    End Sub

    ''' <summary>
    ''' Die Verbindung zum Server wurde verloren
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub OnConnectionLost()
        ' Empties the list the grid is bound to, so no qualifications are shown until the list is
        ' filled again.
        Me.AdminAPI.LanguageQualifications.Clear()
    End Sub

    ''' <summary>
    ''' HeadLine wird gesetzt
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub SetHeadLine()
    End Sub

    ''' <summary>
    ''' Konstruktor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
        ' Both names match properties of Struct_LanguageQualification that this class reads.
        Me.SupportedFields = New String() {"Name", "Qualification"}
    End Sub


    ''' <summary>
    ''' Moving up lowers the Qualification number by swapping it with the entry one below. Example:
    ''' with qu = 3 and a minimum of 1, the entry at 3 becomes 2 and the entry at 2 becomes 3. At or
    ''' below the minimum nothing changes.
    ''' </summary>
    Private Sub LanguageUP(ByVal Qualification As GeneralDefinitions.Struct_LanguageQualification)
        Try
            Dim qu As Integer = Qualification.Qualification
            'unter minimum
            If qu <= AdminAPI.MinLanguageQualification() Then Exit Sub
            For Each Q As GeneralDefinitions.Struct_LanguageQualification In AdminAPI.LanguageQualifications
                If Q.Qualification = qu Then
                    ' ElseIf keeps each entry to one adjustment per pass; every entry holding qu
                    ' moves, so duplicate numbers all shift together.
                    Q.Qualification -= 1
                ElseIf Q.Qualification = qu - 1 Then
                    Q.Qualification += 1
                End If
            Next

            ' The whole collection is sent for saving, not just the two entries whose numbers
            ' changed.
            AdminAPI.Request_Admin_Save_LanguageQualifications(AdminAPI.LanguageQualifications)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Mirror of LanguageUP: with qu = 3 and a maximum of 5, the entry at 3 becomes 4 and the entry
    ''' at 4 becomes 3. At or above the maximum nothing changes.
    ''' </summary>
    Private Sub LanguageDown(ByVal Qualification As GeneralDefinitions.Struct_LanguageQualification)
        Try
            Dim qu As Integer = Qualification.Qualification
            ' If no entry holds qu + 1, only the moved entry changes and ends up at qu + 1.
            If qu >= AdminAPI.MaxLanguageQualification() Then Exit Sub
            For Each Q As GeneralDefinitions.Struct_LanguageQualification In AdminAPI.LanguageQualifications
                If Q.Qualification = qu Then
                    Q.Qualification += 1
                ElseIf Q.Qualification = qu + 1 Then
                    Q.Qualification -= 1
                End If
            Next

            AdminAPI.Request_Admin_Save_LanguageQualifications(AdminAPI.LanguageQualifications)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try


    End Sub


    Protected Friend Overrides Sub OnDataRefresh()

    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)

    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Menüpunkt "New"
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents Menu_New As New DevExpress.XtraBars.BarStaticItem

    ''' <summary>
    ''' Repaintet das Kontextmenü
    ''' </summary>
    ''' <param name="sender">Sender des Events OBJekt des Events</param>
    ''' <param name="e">Eventdaten</param>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub PopupMenu_BeforePopup(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)

        ' The Add item is added to this menu only with Full permission; with any other permission
        ' the method adds nothing.
        If Me.AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Language_Qualification) = Permissions.Base.Permission.Full Then
            Me.Menu_New.Caption = Localizer.Localize("Add")
            Me.Menu_New.Name = Localizer.Localize("Add")
            Me.Menu_New.Glyph = SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.LanguageQualifications)
            ' The same Menu_New instance is reused on every popup, and its ItemClick is handled by
            ' Menu_New_ItemClick.
            Me.AddContextMenuItem(Me.Menu_New)
        End If
    End Sub

    ''' <summary>
    ''' Neuerstellung einer Sprachqualifikation
    ''' </summary>
    ''' <param name="sender">Sender des Events</param>
    ''' <param name="e">Eventdaten</param>
    ''' <remarks></remarks>
    Private Sub Menu_New_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_New.ItemClick
        Try
            Me.SnapIn.BeginInvokeIfRequired(Sub()
                                                Try
                                                    ' The form gets a fresh qualification with ID and
                                                    ' Qualification set to -1 instead of an entry from
                                                    ' the list.
                                                    Dim QualificationForm As New LanguageQualificationForm(AdminAPI) With {.Qualification = New GeneralDefinitions.Struct_LanguageQualification With {.Qualification = -1, .ID = -1}}
                                                    ShowForm(QualificationForm)
                                                Catch ex As Exception
                                                    GeneralTrace.Trace.Error(ex)
                                                End Try
                                            End Sub)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Zeilenfilter der Liste.
    ''' </summary>
    ''' <param name="sender">Sender des Events.</param>
    ''' <param name="e">Eventdaten.</param>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub ListView_CustomRowFilter(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs)

    End Sub

    ''' <summary>
    ''' Columnfilter changed
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub OnColumnFilterChanged()

    End Sub

    ''' <summary>
    ''' Handels deleting in grid
    ''' </summary>
    ''' <param name="sender">Sender of Event.</param>
    ''' <param name="e">Event-Data.</param>
    ''' <remarks></remarks>
    Private Sub ListViewSnapin_DelPressed(sender As Object, e As EventArgs) Handles Me.DelPressed
        Try
            'Menü löschen
            Me.ContextMenu_SelectedLanguageQualifications.Clear()

            ' Only the selected rows are collected here (there is no clicked row), replacing
            ' anything left from an earlier context menu.
            For Each RowHandle As Integer In Me.GetSelectedRowHandles
                Dim Qualification As GeneralDefinitions.Struct_LanguageQualification = Me.AdminAPI.LanguageQualifications.Item(Me.ListViewControl.GetDataSourceRowIndex(RowHandle))
                Me.ContextMenu_SelectedLanguageQualifications.Add(Qualification)
            Next

            ' Without Full permission the selection is collected but nothing is deleted. With it,
            ' executeMenuClick shows one confirmation per qualification before any delete request.
            If Me.AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Language_Qualification) = Permissions.Base.Permission.Full Then
                Me.executeMenuClick("DELETE")
            End If

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

End Class
