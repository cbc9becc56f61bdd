' Shows the administration's languages in a grid bound to AdminAPI.Languages, with only entries
' that are neither deleted nor dummies visible. On_Show binds the collection and subscribes to its
' change events once, and OnShutdown removes those subscriptions. Both the right-click popup and
' the Del key fill _contextMenu_SelectedLanguages before executeMenuClick acts on it. Forms are
' opened through SnapIn.BeginInvokeIfRequired. Every menu entry and action is gated by the
' administrator's Language_Configuration permission.
Imports CCAdministrationShared.SharedFunctions
Imports CCAdministrationShared
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralTrace
Imports wellevex.Localization.Localizer
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Microsoft.ManagementConsole
Imports Microsoft.ManagementConsole.Advanced
Imports DevExpress.XtraGrid.Views.Base


Public Class LanguagesListViewSnapin
    Inherits CCAdministrationSnapin.ListViewSnapin

    ''' <summary>
    ''' Languages the next menu action applies to; each popup and each Del press clears and refills
    ''' it, and executeMenuClick only reads it.
    ''' </summary>
    Dim _contextMenu_SelectedLanguages As New List(Of Struct_Language)
    ''' <summary>
    ''' Declared WithEvents so Menu_New_ItemClick handles its clicks; the same item is reconfigured
    ''' on every PopupMenu_BeforePopup.
    ''' </summary>
    Dim WithEvents _AddLanguageMenu As New DevExpress.XtraBars.BarStaticItem

    Public Sub New()
        ' Deleted and IsDummy are also the fields used by the active filter set in On_Show.
        Me.SupportedFields = {"Name", "Description", "IsDummy", "Deleted", "DictionaryName"}
    End Sub

    Public Sub ListViewControl_CustomUnboundColumnData(ByVal sender As Object,
    ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            ' ListSourceRowIndex indexes the bound collection directly, so sorting or filtering
            ' the grid does not misalign the icon with its language.
            e.Value = CCAdministrationShared.SharedFunctions.BitmapManager.GetImage(AdminAPI.Languages(e.ListSourceRowIndex), IconManager.IconSize.Small)
        Catch exp As Exception
            AdminTrace.Error(exp)
        End Try
    End Sub


    Protected Friend Overrides Sub ContextMenuClicked(sender As Object, e As EventArgs)
        ' Tags are uppercased so they match the uppercase cases tested in executeMenuClick.
        executeMenuClick(DirectCast(sender, DevExpress.Utils.Menu.DXMenuItem).Tag.ToString.ToUpper)
    End Sub

    ''' <summary>
    ''' PROPERTY and DELETE run once per collected language, so a multi-row selection opens one form
    ''' or one confirmation per language. ADD runs once after the loop, even when the list is empty.
    ''' </summary>
    Private Sub executeMenuClick(Tag As String)
        Try
            For Each language As Struct_Language In _contextMenu_SelectedLanguages
                Select Case Tag
                    Case "PROPERTY".ToUpper
                        Me.SnapIn.BeginInvokeIfRequired(
                            Sub()
                                Try
                                    ' Deleted languages are shown with the form disabled.
                                    ShowForm(New LanguageForm(AdminAPI) With {.IsNew = False, .Language = language, .Enabled = Not language.Deleted})
                                Catch ex As Exception
                                    Trace.Error(ex)
                                End Try
                            End Sub)
                    Case "DELETE".ToUpper
                        ' Same condition that decides whether the Delete entry is offered, so the
                        ' Del key path also skips private or already deleted languages.
                        If Not language.IsPrivate And Not language.Deleted Then
                            Me.SnapIn.BeginInvokeIfRequired(
                                Sub()
                                    Try
                                        Dim frmSave = New SaveForm(AdminAPI)
                                        frmSave.InfoText.Text = Localize("LanguageDelete") & Environment.NewLine & language.Name
                                        frmSave.Text = Localize("LanguageDelete")
                                        If ShowDialog(frmSave) = DialogResult.OK Then
                                            ' The delete request is sent only after the
                                            ' confirmation dialog returns OK; cancelling leaves
                                            ' the language untouched.
                                            AdminAPI.Request_Admin_Delete_Language(language)
                                        End If
                                    Catch ex As Exception
                                        Trace.Error(ex)
                                    End Try
                                End Sub)
                        End If
                End Select
            Next
            ' The event args are Nothing here, which Menu_New_ItemClick never reads.
            If Tag = "ADD".ToUpper Then Menu_New_ItemClick(Me, Nothing)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub GridView_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs)
        Try
            ' Only the SpellCheckCulture column is rewritten. Its culture string is replaced by
            ' the name of the first dictionary with that culture, and a culture with no matching
            ' dictionary shows as blank instead of the raw code.
            If e.Column.FieldName = "SpellCheckCulture" Then
                Dim dictionary = AdminAPI.SpellCheckerDictionaries.Values.Where(Function(entry) entry.Culture = CStr(e.CellValue)).FirstOrDefault
                If dictionary IsNot Nothing Then

                    e.DisplayText = dictionary.Name
                Else
                    e.DisplayText = String.Empty
                End If
            End If
        Catch exp As Exception
            AdminTrace.Error(exp)
        End Try
    End Sub


    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)
        Try
            Dim hittest = ListViewControl.CalcHitInfo(e.Point)
            ' Cleared first so languages from an earlier popup never carry over; a click outside
            ' any row leaves it empty, so only ADD can act.
            _contextMenu_SelectedLanguages.Clear()
            ContextMenu = e.Menu
            ' The clicked row is selected before the selection is read. The clicked language comes
            ' first and the others are appended without duplicates: right-clicking row 3 while
            ' rows 1 and 3 are selected yields [3, 1].
            ListViewControl.SelectRow(e.HitInfo.RowHandle)
            If hittest.InRow Then
                ' Existing items are cleared only for a row hit; outside a row the Add entry is
                ' appended to the menu as handed in.
                If ContextMenu IsNot Nothing Then Me.ContextMenu.Items.Clear()
                Dim language As Struct_Language = Nothing
                Try
                    language = AdminAPI.Languages(ListViewControl.GetDataSourceRowIndex(hittest.RowHandle))
                    _contextMenu_SelectedLanguages.Add(language)

                    For Each handle In ListViewControl.GetSelectedRows
                        Dim l As VellaTo.GeneralDefinitions.Struct_Language = AdminAPI.Languages(ListViewControl.GetDataSourceRowIndex(handle))
                        If Not _contextMenu_SelectedLanguages.Contains(l) Then
                            _contextMenu_SelectedLanguages.Add(l)
                        End If
                    Next
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try
                ' Stays Nothing if the lookup above threw, and then no row entries are added.
                If language IsNot Nothing Then
                    ' Full permission gives Properties, plus Delete unless the language is private
                    ' or deleted. Read permission gives Show, which carries the same PROPERTY tag
                    ' and so opens the same form. Any other permission gives no row entries.
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Language_Configuration) = Permissions.Base.Permission.Full Then
                        AddContextMenuEntry(Me.ContextMenu, Localize("Properties"), "PROPERTY", BitmapManager.GetImage(ControlTypes.LanguageSet, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                        If Not language.IsPrivate AndAlso Not language.Deleted Then
                            AddContextMenuEntry(Me.ContextMenu, Localize("Delete"), "DELETE", BitmapManager.GetImage(ControlTypes.Delete, IconManager.ControlState.Undefined, IconManager.IconSize.Small))
                        End If
                    ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Language_Configuration) = Permissions.Base.Permission.Read Then
                        AddContextMenuEntry(Me.ContextMenu, Localize("Show"), "PROPERTY", BitmapManager.GetImage(ControlTypes.LanguageSet, IconManager.ControlState.GRAY, IconManager.IconSize.Small))
                    End If
                End If
            End If

            ' Add is offered with Full permission whether or not the click hit a row.
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Language_Configuration) = Permissions.Base.Permission.Full Then
                AddContextMenuEntry(Me.ContextMenu, Localize("Add"), "ADD", True, SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.Languages, IconManager.ElementSelectionState.Unselected))
            End If
        Catch exp As Exception
            AdminTrace.Error(exp)
        End Try
    End Sub

    Protected Friend Overrides Sub ListViewControl_RowClicked(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)
        Try
            ' Only a left double-click opens the form; the row handle is converted to a data
            ' source index before indexing the collection.
            If e.Clicks = 2 AndAlso e.Button = MouseButtons.Left Then
                Dim language = AdminAPI.Languages(ListViewControl.GetDataSourceRowIndex(e.RowHandle))
                Me.SnapIn.BeginInvokeIfRequired(
                    Sub()
                        Try
                            ShowForm(New LanguageForm(AdminAPI) With {.IsNew = False, .Language = language})
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                    End Sub)
            End If
        Catch exp As Exception
            AdminTrace.Error(exp)
        End Try
    End Sub

    Protected Friend Overrides Sub On_Initialize(status As Microsoft.ManagementConsole.AsyncStatus)
    End Sub

    Protected Friend Overrides Sub On_Show()
        Try
            ' A non-empty DataSource marks an earlier show, so binding and handler subscription
            ' happen once per view and pair with the removals in OnShutdown.
            If ListViewControl.DataSource Is Nothing Then
                ListViewControl.DataSource = AdminAPI.Languages
                ' Reset, add and remove repaint the whole grid, while ValueChanged goes to
                ' Refresh, which repaints a single row.
                AddHandler AdminAPI.Languages.Reset, AddressOf CountChanged
                AddHandler AdminAPI.Languages.ValueAdded, AddressOf CountChanged
                AddHandler AdminAPI.Languages.ValueChanged, AddressOf Refresh
                AddHandler AdminAPI.Languages.ValueRemoved, AddressOf CountChanged
                ListViewControl.ActiveFilterEnabled = True
                ' Hides deleted and dummy languages; the menu conditions on Deleted still matter
                ' for rows reached any other way.
                ListViewControl.ActiveFilterString = "[Deleted]=False and [IsDummy]=False"
            End If
        Catch exp As Exception
            AdminTrace.Error(exp)
        End Try
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.Languages.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.Languages.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.Languages.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.Languages.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            MyBase.OnShutdown(status)
        End Try
    End Sub

    Private Sub Refresh(ByVal sender As Object, ByVal e As ValueEventArgs(Of Struct_Language))
        Try
            ' Checking Contains first keeps IndexOf from returning -1 for a language no longer in
            ' the collection.
            If AdminAPI.Languages.Contains(e.Value) Then
                ListViewControl.RepaintRow(ListViewControl.GetRowHandle(AdminAPI.Languages.IndexOf(e.Value)))
                UIRefreshWaiter.Set()
            End If
        Catch exp As Exception
            AdminTrace.Error(exp)
        End Try
    End Sub

    Private Sub CountChanged(sender As Object, e As EventArgs)
        Try
            ' A changed count can shift every row, so the whole grid is repainted rather than one
            ' row.
            ListViewControl.RepaintAll()
        Catch exp As Exception
            AdminTrace.Error(exp)
        End Try
    End Sub

    Protected Friend Overrides Sub OnConnected()
    End Sub

    Protected Friend Overrides Sub OnConnectionLost()
        ' Emptying the shared collection leaves the bound grid without rows until data is loaded
        ' again.
        AdminAPI.Languages.Clear()
    End Sub

    Protected Friend Overrides Sub SetHeadLine()
    End Sub

    Protected Friend Overrides Sub OnDataRefresh()
    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(sender As Object, e As CancelEventArgs)
    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(sender As Object, e As EventArgs)
    End Sub

    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, e As CancelEventArgs)
        Try
            ' The Add bar item is configured and added only with Full permission.
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Language_Configuration) = Permissions.Base.Permission.Full Then
                _AddLanguageMenu.Caption = Localize("Add")
                _AddLanguageMenu.Name = Localize("Add")
                _AddLanguageMenu.Glyph = SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.Languages, IconManager.ElementSelectionState.Unselected)
                AddContextMenuItem(_AddLanguageMenu)
            End If
        Catch exp As Exception
            AdminTrace.Error(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Reached from the bar item's ItemClick and directly from executeMenuClick; it never reads e,
    ''' so Nothing is accepted.
    ''' </summary>
    Private Sub Menu_New_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles _AddLanguageMenu.ItemClick
        Try
            Me.SnapIn.BeginInvokeIfRequired(
                Sub()
                    Try
                        ShowForm(New LanguageForm(AdminAPI) With {.IsNew = True})
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Sub)
        Catch exp As Exception
            AdminTrace.Error(exp)
        End Try
    End Sub

    Protected Friend Overrides Sub ListView_CustomRowFilter(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs)
    End Sub

    Protected Friend Overrides Sub OnColumnFilterChanged()
    End Sub


    Private Sub ListViewSnapin_DelPressed(sender As Object, e As EventArgs) Handles Me.DelPressed
        Try
            _contextMenu_SelectedLanguages.Clear()
            ' Builds the target list from the current selection without a popup, replacing
            ' anything the last context menu collected.
            For Each Sel As Integer In GetSelectedRowHandles()
                Dim l As VellaTo.GeneralDefinitions.Struct_Language = AdminAPI.Languages(ListViewControl.GetDataSourceRowIndex(Sel))
                _contextMenu_SelectedLanguages.Add(l)
            Next
            ' executeMenuClick does no permission check of its own, so deletion by key is gated
            ' here; private and deleted languages are still skipped inside.
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Language_Configuration) = Permissions.Base.Permission.Full Then
                executeMenuClick("DELETE")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

End Class
