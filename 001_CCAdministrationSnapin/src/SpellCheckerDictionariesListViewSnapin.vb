' Shows the spell checker dictionaries held by AdminAPI in a grid list view inside a management
' console snap-in. It offers context menus, double-click, the Delete key and an Add item for
' opening, deleting and creating dictionaries. Right-click and Delete fill a shared selection
' list, which executeMenuClick then walks, with the tag deciding the action. The options offered
' depend on the administrator's permission for SpellCheckerDictionary_Configuration: Full allows
' edit, delete and add, and Read allows show only. On_Show binds the grid to the shared collection
' once and hooks its change events, and OnShutdown unhooks them.
Imports CCAdministrationShared.SharedFunctions
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions.Base


Public Class SpellCheckerDictionariesListViewSnapin : Inherits ListViewSnapin


#Region "Declaration"
    ''' <summary>
    ''' Dictionaries the next menu action applies to. It is rebuilt by each popup and by each Delete
    ''' key press before executeMenuClick reads it.
    ''' </summary>
    Private ContextMenu_SelectedSpellCheckerDictionaries As New List(Of Struct_SpellCheckerDictionary)
    ''' <summary>
    ''' Dictionary under the mouse at the last right-click, or Nothing if the row lookup failed.
    ''' </summary>
    Private SpellCheckerDictionaryFiredContext As Struct_SpellCheckerDictionary = Nothing
    ''' <summary>
    ''' WithEvents field, so Menu_New_ItemClick runs when this item is clicked.
    ''' </summary>
    Private WithEvents Menu_New As New DevExpress.XtraBars.BarStaticItem
#End Region

#Region "Base Class Methods"

#Region "SupportedFields"

    Public Sub New()
        MyBase.New()
        ' Field names the grid shows for each dictionary.
        SupportedFields = {"Name", "CultureInfo", "WordCount", "DictionaryOriginalName"}
    End Sub

#End Region

#Region "Context Menu"

    ''' <summary>
    ''' Fills the unbound image column. ListSourceRowIndex indexes AdminAPI.SpellCheckerDictionaries
    ''' directly, so each row gets its own dictionary's icon.
    ''' </summary>
    Public Sub ListViewControl_CustomUnboundColumnData(ByVal sender As Object, ByVal e As CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try

            Dim SpellCheckerDictionary As Struct_SpellCheckerDictionary = AdminAPI.SpellCheckerDictionaries.Item(e.ListSourceRowIndex)
            e.Value = CCAdministrationShared.SharedFunctions.BitmapManager.GetImage(SpellCheckerDictionary)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The tag set by AddContextMenuEntry ("PROPERTY", "DELETE" or "ADD") decides the action.
    ''' </summary>
    Protected Friend Overrides Sub ContextMenuClicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim Menu As DXMenuItem = CType(sender, DXMenuItem)

        Dim Tag As String = ""
        Tag = Menu.Tag.ToString
        executeMenuClick(Tag)

    End Sub

    ''' <summary>
    ''' PROPERTY and DELETE run once per selected dictionary, each with its own form or
    ''' confirmation. ADD runs once after the loop, whatever the selection. A failure on one
    ''' dictionary is traced and the loop moves on to the next.
    ''' </summary>
    Private Sub executeMenuClick(ByVal Tag As String)
        Try

            For Each SpellCheckerDictionary As Struct_SpellCheckerDictionary In ContextMenu_SelectedSpellCheckerDictionaries
                Try

                    Select Case Tag
                        ' ToUpper leaves these already upper-case literals unchanged, so the
                        ' comparison is an exact match on the tag.
                        Case "PROPERTY".ToUpper
                            ' The form is built and shown through BeginInvokeIfRequired on the
                            ' snap-in, with errors traced inside the delegate.
                            BeginInvokeIfRequired(SnapIn, Sub()
                                                              Try

                                                                  Dim Form As New SpellCheckerDictionaryForm(AdminAPI)
                                                                  Form.SpellCheckerDictionary = SpellCheckerDictionary
                                                                  ShowForm(Form)
                                                              Catch ex As Exception
                                                                  GeneralTrace.Trace.Error(ex)
                                                              End Try
                                                          End Sub)
                        Case "DELETE".ToUpper
                            BeginInvokeIfRequired(SnapIn, Sub()
                                                              Try

                                                                  ' One confirmation dialog per dictionary, showing
                                                                  ' its name. Any result other than OK skips the
                                                                  ' delete request for that dictionary only.
                                                                  Dim SaveForm As New SaveForm(AdminAPI)
                                                                  SaveForm.InfoText.Text = Localizer.Localize("SpellCheckerDictionaryDelete") & System.Environment.NewLine & SpellCheckerDictionary.Name
                                                                  SaveForm.Text = Localizer.Localize("SpellCheckerDictionaryDelete")
                                                                  Dim res As DialogResult = ShowDialog(SaveForm)
                                                                  If res <> System.Windows.Forms.DialogResult.OK Then
                                                                      Return
                                                                  End If
                                                                  'Do it
                                                                  AdminAPI.Request_DeleteSpellCheckerDictionary(SpellCheckerDictionary)
                                                              Catch ex As Exception
                                                                  GeneralTrace.Trace.Error(ex)
                                                              End Try
                                                          End Sub)

                    End Select
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try
            Next

            ' Reuses the Add menu handler, which ignores its sender and arguments.
            If Tag = "ADD".ToUpper Then
                Menu_New_ItemClick(Me, Nothing)
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub


    Protected Friend Overrides Sub GridView_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs)

    End Sub

    ''' <summary>
    ''' Builds the right-click menu. The row under the mouse comes first in the selection list,
    ''' followed by the other selected rows.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)
        Try

            Dim hitInfo As GridHitInfo = ListViewControl.CalcHitInfo(e.Point)
            ' Cleared before the hit test, so a click outside a row leaves the selection empty and
            ' a later action does nothing per dictionary.
            ContextMenu_SelectedSpellCheckerDictionaries.Clear()

            ContextMenu = e.Menu
            ' Selects the clicked row so the highlight matches the menu's target.
            ListViewControl.SelectRow(e.HitInfo.RowHandle)

            ' Entries are added only when the click lands on a row.
            If hitInfo.InRow Then
                If ContextMenu IsNot Nothing Then
                    ContextMenu.Items.Clear()
                End If


                Try
                    ' GetDataSourceRowIndex converts the view's row handle to an index in the
                    ' source list, which can differ once the grid is sorted or filtered.
                    SpellCheckerDictionaryFiredContext = AdminAPI.SpellCheckerDictionaries.Item(ListViewControl.GetDataSourceRowIndex(hitInfo.RowHandle))
                    ContextMenu_SelectedSpellCheckerDictionaries.Add(SpellCheckerDictionaryFiredContext)
                    For Each RowHandle As Integer In ListViewControl.GetSelectedRows
                        Dim SpellCheckerDictionary As Struct_SpellCheckerDictionary = AdminAPI.SpellCheckerDictionaries(ListViewControl.GetDataSourceRowIndex(RowHandle))
                        ' Contains skips the clicked row and any repeats. For example, selected
                        ' rows A and B with a right-click on B give the list B, A.
                        If ContextMenu_SelectedSpellCheckerDictionaries.Contains(SpellCheckerDictionary) = False Then ContextMenu_SelectedSpellCheckerDictionaries.Add(SpellCheckerDictionary)
                    Next
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try

                ' Full permission offers Properties and Delete, and Read offers a grey Show that
                ' opens the same form. Any other level adds no entry for the row.
                If SpellCheckerDictionaryFiredContext IsNot Nothing Then
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.SpellCheckerDictionary_Configuration) = Permissions.Base.Permission.Full Then
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Properties"), "PROPERTY", BitmapManager.GetImage(ControlTypes.SpellCheckerDictionary))

                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Delete"), "DELETE", BitmapManager.GetImage(ControlTypes.Delete))
                    ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.SpellCheckerDictionary_Configuration) = Permissions.Base.Permission.Read Then
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Show"), "PROPERTY", BitmapManager.GetImage(ControlTypes.SpellCheckerDictionary, IconManager.ControlState.GRAY))
                    End If
                End If

                ' Add needs Full permission but no valid row lookup, so it can appear even when
                ' the dictionary lookup failed.
                If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.SpellCheckerDictionary_Configuration) = Permissions.Base.Permission.Full Then
                    AddContextMenuEntry(ContextMenu, Localizer.Localize("Add"), "ADD", SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.status_info))
                End If
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Only a left double-click opens the form, for the dictionary at the clicked row's source
    ''' index.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_RowClicked(ByVal sender As Object, ByVal e As RowClickEventArgs)
        Try
            If CType(e, MouseEventArgs).Clicks = 2 And CType(e, MouseEventArgs).Button = Windows.Forms.MouseButtons.Left Then
                Dim RowHandle As Integer = ListViewControl.GetDataSourceRowIndex(e.RowHandle)
                Dim SpellCheckerDictionary As Struct_SpellCheckerDictionary = AdminAPI.SpellCheckerDictionaries.Item(RowHandle)
                BeginInvokeIfRequired(SnapIn, Sub()
                                                  Try
                                                      Dim Form As New SpellCheckerDictionaryForm(AdminAPI)
                                                      Form.SpellCheckerDictionary = SpellCheckerDictionary
                                                      ShowForm(Form)
                                                  Catch ex As Exception
                                                      GeneralTrace.Trace.Error(ex)
                                                  End Try
                                              End Sub)

            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Base Snapin Methods"


    Protected Friend Overrides Sub On_Initialize(status As Microsoft.ManagementConsole.AsyncStatus)

    End Sub

    ''' <summary>
    ''' The DataSource check makes binding and handler registration happen only on the first show.
    ''' Later shows add no duplicate handlers.
    ''' </summary>
    Protected Friend Overrides Sub On_Show()
        If ListViewControl.DataSource Is Nothing Then
            ListViewControl.DataSource = AdminAPI.SpellCheckerDictionaries
            ' Adds, removes and resets repaint the whole grid, while a change repaints only the
            ' affected row through Refresh.
            AddHandler AdminAPI.SpellCheckerDictionaries.Reset, AddressOf CountChanged
            AddHandler AdminAPI.SpellCheckerDictionaries.ValueAdded, AddressOf CountChanged
            AddHandler AdminAPI.SpellCheckerDictionaries.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.SpellCheckerDictionaries.ValueRemoved, AddressOf CountChanged
        End If

    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.SpellCheckerDictionaries.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.SpellCheckerDictionaries.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.SpellCheckerDictionaries.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.SpellCheckerDictionaries.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            MyBase.OnShutdown(status)
        End Try
    End Sub

    ''' <summary>
    ''' Ignores changes to dictionaries no longer in the collection. Otherwise the collection index
    ''' is mapped back to a grid row handle, which can differ from it when the grid is sorted.
    ''' </summary>
    Private Sub Refresh(ByVal sender As Object, ByVal e As ValueEventArgs(Of Struct_SpellCheckerDictionary))
        If AdminAPI.SpellCheckerDictionaries.Contains(e.Value) Then
            ListViewControl.RepaintRow(ListViewControl.GetRowHandle(AdminAPI.SpellCheckerDictionaries.IndexOf(e.Value)))
            ' Signals UIRefreshWaiter after the repaint is requested.
            UIRefreshWaiter.Set()
        End If
    End Sub

    Private Sub CountChanged(ByVal sender As Object, ByVal e As EventArgs)
        ListViewControl.RepaintAll()
    End Sub

    Protected Friend Overrides Sub OnConnected()
    End Sub

    ''' <summary>
    ''' Empties the shared collection when the connection is lost, so the bound grid shows no rows.
    ''' </summary>
    Protected Friend Overrides Sub OnConnectionLost()
        AdminAPI.SpellCheckerDictionaries.Clear()

    End Sub

    Protected Friend Overrides Sub SetHeadLine()
    End Sub


    Protected Friend Overrides Sub OnDataRefresh()
    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(sender As Object, e As System.ComponentModel.CancelEventArgs)

    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(sender As Object, e As EventArgs)
    End Sub

#End Region

#Region "Popup Menu"

    ''' <summary>
    ''' The Add item appears in this menu only with Full permission, and it is captioned and given
    ''' its icon each time before being added.
    ''' </summary>
    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Try

            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.SpellCheckerDictionary_Configuration) = Permissions.Base.Permission.Full Then
                With Menu_New
                    .Caption = Localizer.Localize("Add")
                    .Name = Localizer.Localize("Add")
                    .Glyph = SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.status_info)
                End With

                AddContextMenuItem(Menu_New)
            End If


        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub


    ''' <summary>
    ''' A form built without a dictionary is used to create a new one. The ADD menu tag also calls
    ''' this handler.
    ''' </summary>
    Private Sub Menu_New_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_New.ItemClick
        Try
            BeginInvokeIfRequired(SnapIn, Sub()


                                              Try

                                                  Dim SpellCheckerDictionaryForm As New SpellCheckerDictionaryForm(AdminAPI)
                                                  ShowForm(SpellCheckerDictionaryForm)
                                              Catch ex As Exception
                                                  GeneralTrace.Trace.Error(ex)
                                              End Try
                                          End Sub)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try

    End Sub

#End Region

#End Region

    Protected Friend Overrides Sub ListView_CustomRowFilter(sender As Object, e As RowFilterEventArgs)

    End Sub

    Protected Friend Overrides Sub OnColumnFilterChanged()

    End Sub

    ''' <summary>
    ''' Collects every selected row, then deletes only with Full permission, through the same path
    ''' as the DELETE menu entry, so each dictionary still asks for confirmation.
    ''' </summary>
    Private Sub ListViewSnapin_DelPressed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.DelPressed
        Try

            ContextMenu_SelectedSpellCheckerDictionaries.Clear()
            For Each RowHandle As Integer In GetSelectedRowHandles()
                Dim SpellCheckerDictionary As Struct_SpellCheckerDictionary = AdminAPI.SpellCheckerDictionaries(ListViewControl.GetDataSourceRowIndex(RowHandle))
                ContextMenu_SelectedSpellCheckerDictionaries.Add(SpellCheckerDictionary)
            Next
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.SpellCheckerDictionary_Configuration) = Permissions.Base.Permission.Full Then
                executeMenuClick("DELETE")
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub
End Class
