' Shows wallboard display configurations in a grid bound directly to
' AdminAPI.WallboardDisplayConfigurations, so a grid data-source index is also an index into that
' collection. Right-click popups and the Delete key fill a shared selection list, and
' executeMenuClick walks that list to open the layout designer, confirm a delete, export a layout
' to a .wbd file or duplicate it, while Add and Load-from-file run once outside that loop. Every
' designer opened here reports saves through LayoutDesigner_OnSave to AdminAPI. On_Show binds the
' collection and subscribes to its change events for repainting, and OnShutdown removes those
' subscriptions. Which menu entries appear depends on whether the administrator's wallboard
' display permission is Full or Read.
Imports System.IO
Imports CCAdministrationShared.SharedFunctions
Imports CCAdministrationShared.SharedFunctions.SnapinExtensions
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.Permissions.Base

''' <summary>
''' Fills in the ListViewSnapin hooks for wallboard displays; the hooks this list has no use for
''' stay as empty overrides.
''' </summary>
Public Class WallboardDisplaysListViewSnapin
    Inherits ListViewSnapin

#Region "private Members"


    ''' <summary>
    ''' Configurations that the next menu action applies to. ListViewControl_PopupMenuShowing and
    ''' ListViewSnapin_DelPressed clear and refill it, and executeMenuClick reads it, so it must be
    ''' filled before any per-item tag is dispatched.
    ''' </summary>
    Private ContextMenu_SelectedWallboardDisplayConfigurations As New List(Of Struct_WallboardDisplayConfiguration)
    ''' <summary>
    ''' Configuration under the row that was right-clicked. It is always placed first in the
    ''' selection list, and it decides whether the per-item menu entries are added.
    ''' </summary>
    Private WallboardDisplayConfigurationFiredContext As Struct_WallboardDisplayConfiguration = Nothing

    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses on Menu_New_ItemClick and
    ''' Menu_LoadFromFile_ItemClick can attach to the click events of these bar items.
    ''' </summary>
    Private WithEvents Menu_New As New BarStaticItem
    Private WithEvents Menu_LoadFromFile As New BarStaticItem

#End Region

#Region "Control"
    ''' <summary>
    ''' Supplies the icon for the unbound image column. e.ListSourceRowIndex indexes straight into
    ''' the collection that On_Show sets as DataSource, so no row-handle conversion is needed here.
    ''' </summary>
    Public Sub ListViewControl_CustomUnboundColumnData(ByVal sender As Object, ByVal e As CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            Dim tmpData As Struct_WallboardDisplayConfiguration = AdminAPI.WallboardDisplayConfigurations(e.ListSourceRowIndex)

            e.Value = CCAdministrationShared.SharedFunctions.BitmapManager.GetImage(tmpData, IconManager.IconSize.Small)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Overrides GridListview_Snapin"

    ''' <summary>
    ''' The clicked DXMenuItem carries the tag string in Tag. It is uppercased so that
    ''' "LoadFromFile" becomes "LOADFROMFILE" and matches the uppercase comparisons in
    ''' executeMenuClick.
    ''' </summary>
    Protected Friend Overrides Sub ContextMenuClicked(sender As Object, e As EventArgs)
        executeMenuClick(CType(sender, DXMenuItem).Tag.ToString.ToUpper)
    End Sub

    ''' <summary>
    ''' Dispatches one uppercase tag. Per-item tags run once for each configuration in the selection
    ''' list. For example, two selected rows plus DELETE give two confirmation dialogs and two
    ''' delete requests. ADD and LOADFROMFILE are checked after the loop, so they run once even when
    ''' the list is empty.
    ''' </summary>
    Private Sub executeMenuClick(ByVal Tag As String)
        Try
            For Each tmpElement In ContextMenu_SelectedWallboardDisplayConfigurations
                Select Case Tag
                    Case "PROPERTY".ToUpper
                        ' Each lambda captures the tmpElement of its own loop iteration, so each
                        ' selected configuration gets its own designer window.
                        BeginInvokeIfRequired(SnapIn, Sub()
                                                          Try
                                                              Dim LayoutControl As New WallboardDefinitions.LayoutDesigner
                                                              With LayoutControl
                                                                  .Skills = AdminAPI.Skills
                                                                  AddHandler .OnSave, AddressOf LayoutDesigner_OnSave
                                                                  .Agents = AdminAPI.Agents
                                                                  ' Existing displays get GetAllLanguages(False,
                                                                  ' True), while the new, duplicate and load paths
                                                                  ' call the overload without arguments.
                                                                  .Languages = AdminAPI.GetAllLanguages(False, True)
                                                                  .LanguageQualifications = AdminAPI.LanguageQualifications
                                                                  .SkillQualificationsInbound = AdminAPI.SkillQualifications
                                                                  .SkillQualificationsOutbound = AdminAPI.SkillQualifications
                                                                  .IsNew = False
                                                                  .WallboardDisplay = tmpElement
                                                                  .ControlBox = False
                                                                  ' The designer gets the current permission value, so
                                                                  ' this PROPERTY path also serves the read-only
                                                                  ' "Show" entry that is added for Read permission.
                                                                  .Permission = AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_DisplayConfiguration)
                                                              End With
                                                              ShowForm(LayoutControl)

                                                          Catch ex As Exception
                                                              GeneralTrace.Trace.Error(ex)
                                                          End Try

                                                      End Sub)

                    Case "DELETE".ToUpper
                        BeginInvokeIfRequired(SnapIn, Sub()
                                                          Try
                                                              Dim Dlg As New SaveForm(AdminAPI)
                                                              ' The display name goes on a second line under the
                                                              ' localized prompt, so each dialog in a multi-delete
                                                              ' names the item it will remove.
                                                              Dlg.InfoText.Text = Localizer.Localize("WallboardDisplayDelete") & System.Environment.NewLine & tmpElement.Name
                                                              Dlg.Text = Localizer.Localize("WallboardDisplayDelete")
                                                              ' Nothing is sent unless the dialog returns OK.
                                                              ' Cancelling one item in a multi-delete does not
                                                              ' stop the dialogs for the remaining items.
                                                              If CCAdministrationShared.SharedFunctions.ShowDialog(Dlg) = DialogResult.OK Then
                                                                  AdminAPI.Request_Delete_Wallboard_Display(tmpElement)
                                                              End If
                                                          Catch ex As Exception
                                                              GeneralTrace.Trace.Error(ex)
                                                          End Try
                                                      End Sub)
                    Case "SAVETOFILE".ToUpper
                        BeginInvokeIfRequired(SnapIn, Sub()
                                                          Try
                                                              Dim FileDlg As New SaveFileDialog
                                                              ' The export name is proposed from the display name.
                                                              ' A display named "Lobby" suggests "Lobby.wbd".
                                                              FileDlg.FileName = tmpElement.Name & ".wbd"
                                                              If FileDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                                                                  Dim tmpLayoutControl As New WallboardDefinitions.LayoutDesigner
                                                                  ' FileMode.Create replaces an existing file of the
                                                                  ' chosen name. The stream is opened outside the
                                                                  ' inner Try, so an open failure reaches the outer
                                                                  ' handler.
                                                                  Dim myStream As New FileStream(FileDlg.FileName, IO.FileMode.Create)

                                                                  Try
                                                                      ' The layout bytes are read back through a temporary
                                                                      ' designer's WallboardDisplay property and written
                                                                      ' whole, from offset 0 for their full length.
                                                                      tmpLayoutControl.WallboardDisplay = tmpElement
                                                                      myStream.Write(tmpLayoutControl.WallboardDisplay.SerializedLayoutControl, 0, tmpLayoutControl.WallboardDisplay.SerializedLayoutControl.Length)

                                                                  Catch ex As Exception
                                                                      AdminTrace.Error(ex)
                                                                  End Try

                                                                  ' Runs after the inner Try, which swallows write
                                                                  ' errors, so the stream is closed whether or not the
                                                                  ' write succeeded.
                                                                  myStream.Close()

                                                              End If
                                                          Catch ex As Exception
                                                              GeneralTrace.Trace.Error(ex)
                                                          End Try
                                                      End Sub)

                    Case "DUPLICATE".ToUpper
                        BeginInvokeIfRequired(SnapIn, Sub()
                                                          Try
                                                              Dim layoutControl As New WallboardDefinitions.LayoutDesigner
                                                              Dim tmpLayout As New WallboardDefinitions.LayoutDesigner
                                                              tmpLayout.WallboardDisplay = tmpElement
                                                              Try
                                                                  With layoutControl
                                                                      .Skills = AdminAPI.Skills
                                                                      AddHandler .OnSave, AddressOf LayoutDesigner_OnSave
                                                                      .Agents = AdminAPI.Agents
                                                                      .Languages = AdminAPI.GetAllLanguages()
                                                                      .LanguageQualifications = AdminAPI.LanguageQualifications
                                                                      .SkillQualificationsInbound = AdminAPI.SkillQualifications
                                                                      .SkillQualificationsOutbound = AdminAPI.SkillQualifications
                                                                      .IsNew = True
                                                                      .ControlBox = False
                                                                      ' The copy gets a fresh configuration object and
                                                                      ' IsNew True, so it starts as a new entry that
                                                                      ' carries only the source's layout bytes.
                                                                      .WallboardDisplay = New Struct_WallboardDisplayConfiguration
                                                                      .SerializedDisplay = tmpLayout.WallboardDisplay.SerializedLayoutControl
                                                                      .Permission = AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_DisplayConfiguration)
                                                                      .WallboardDisplay.Name = tmpElement.Name & " (" & Localizer.Localize("Copy") & ")"
                                                                  End With

                                                                  ShowForm(layoutControl)
                                                              Catch ex As Exception
                                                                  AdminTrace.Error(ex)
                                                              End Try

                                                          Catch ex As Exception
                                                              GeneralTrace.Trace.Error(ex)
                                                          End Try
                                                      End Sub)

                End Select
            Next

            ' Handled outside the For Each because adding does not depend on a selected row.
            If Tag = "ADD".ToUpper Then
                Menu_New_ItemClick(Me, Nothing)
            End If


            If Tag = "LoadFromFile".ToUpper Then
                Menu_LoadFromFile_ItemClick(Me, Nothing)
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


#End Region

#Region "Constructor"

    Sub New()
        ' Names the fields this list works with. GridView_CustomDrawCell changes the display text
        ' of the Culture column.
        SupportedFields = {"Name", "Description", "Theme", "Culture"}
    End Sub

#End Region

#Region "MenuCommands"


    ''' <summary>
    ''' Adds the Add and Load-from-file bar items only for Full permission. Their Handles-bound
    ''' click handlers are the same methods that executeMenuClick calls for ADD and LOADFROMFILE.
    ''' </summary>
    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, e As System.ComponentModel.CancelEventArgs)

        If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_DisplayConfiguration) = Permission.Full Then

            With Menu_New
                .Caption = Localizer.Localize("Add")
                .Name = "Add"
                .Glyph = SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.ADD)
            End With
            MyBase.AddContextMenuItem(Menu_New)

            With Menu_LoadFromFile
                .Caption = Localizer.Localize("LoadFromFile")
                .Name = "LoadFromFile"
                .Glyph = BitmapManager.GetImage(ControlTypes.Disk)
            End With

            MyBase.AddContextMenuItem(Menu_LoadFromFile)

        End If

    End Sub


    ''' <summary>
    ''' Opens an empty designer for a new display. IsNew True and a fresh configuration object mean
    ''' that LayoutDesigner_OnSave receives that new object when the user saves.
    ''' </summary>
    Private Sub Menu_New_ItemClick(sender As Object, e As ItemClickEventArgs) Handles Menu_New.ItemClick
        Try
            BeginInvokeIfRequired(SnapIn, Sub()
                                              Try
                                                  Dim LayoutControl As New WallboardDefinitions.LayoutDesigner
                                                  With LayoutControl
                                                      AddHandler .OnSave, AddressOf LayoutDesigner_OnSave
                                                      .Skills = AdminAPI.Skills
                                                      .Agents = AdminAPI.Agents
                                                      .Languages = AdminAPI.GetAllLanguages
                                                      .LanguageQualifications = AdminAPI.LanguageQualifications
                                                      .SkillQualificationsInbound = AdminAPI.SkillQualifications
                                                      .SkillQualificationsOutbound = AdminAPI.SkillQualifications
                                                      .IsNew = True
                                                      .ControlBox = False
                                                      .WallboardDisplay = New Struct_WallboardDisplayConfiguration
                                                      .Permission = AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_DisplayConfiguration)
                                                  End With
                                                  ShowForm(LayoutControl)
                                              Catch ex As Exception
                                                  GeneralTrace.Trace.Error(ex)
                                              End Try

                                          End Sub)
        Catch ex As Exception

        End Try
    End Sub


    Protected Friend Overrides Sub ListView_CustomRowFilter(sender As Object, e As RowFilterEventArgs)

    End Sub

    ''' <summary>
    ''' Shared save callback for every designer opened in this class, both new and existing ones. It
    ''' forwards whatever configuration the designer holds at save time. The grid updates only
    ''' through the collection events wired in On_Show.
    ''' </summary>
    Private Sub LayoutDesigner_OnSave(ByVal sender As WallboardDefinitions.LayoutDesigner)
        Try
            AdminAPI.Request_Save_Wallboard_Display(sender.WallboardDisplay)
        Catch ex As Exception
            AdminTrace.Error(ex)

        End Try
    End Sub


    ''' <summary>
    ''' Reads a .wbd file into a byte buffer and opens it as a new display in the designer. This is
    ''' the reverse of the SAVETOFILE export, which writes SerializedLayoutControl bytes.
    ''' </summary>
    Private Sub Menu_LoadFromFile_ItemClick(sender As Object, e As ItemClickEventArgs) Handles Menu_LoadFromFile.ItemClick
        Try
            BeginInvokeIfRequired(SnapIn, Sub()
                                              Try
                                                  Dim FileDlg As New OpenFileDialog
                                                  FileDlg.Filter = "|*.wbd"
                                                  If FileDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                                                      Dim tmpLayoutControl As New WallboardDefinitions.LayoutDesigner
                                                      ' FileMode.Open fails when the file does not exist.
                                                      ' That failure happens outside the inner Try and is
                                                      ' logged by the outer handler.
                                                      Dim myStream As New FileStream(FileDlg.FileName, IO.FileMode.Open)
                                                      Try
                                                          ' A VB array is declared by its upper bound, so the
                                                          ' bound is Length - 1 and the buffer holds exactly
                                                          ' Length bytes. A 100-byte file gives 100 bytes. The
                                                          ' whole buffer becomes
                                                          ' SerializedDisplay.
                                                          Dim TmpStream(myStream.Length - 1) As Byte
                                                          ' Rewinds to the start so the whole file is read
                                                          ' into the buffer.
                                                          myStream.Position = 0
                                                          myStream.Read(TmpStream, 0, myStream.Length)

                                                          With tmpLayoutControl
                                                              .Skills = AdminAPI.Skills
                                                              AddHandler .OnSave, AddressOf LayoutDesigner_OnSave
                                                              .Agents = AdminAPI.Agents
                                                              .Languages = AdminAPI.GetAllLanguages
                                                              .LanguageQualifications = AdminAPI.LanguageQualifications
                                                              .SkillQualificationsInbound = AdminAPI.SkillQualifications
                                                              .SkillQualificationsOutbound = AdminAPI.SkillQualifications
                                                              .IsNew = True
                                                              .ControlBox = False
                                                              .WallboardDisplay = New Struct_WallboardDisplayConfiguration
                                                              ' The loaded bytes go to SerializedDisplay of a
                                                              ' brand-new configuration, the same way DUPLICATE
                                                              ' passes copied bytes.
                                                              .SerializedDisplay = TmpStream
                                                              .Permission = AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_DisplayConfiguration)
                                                          End With
                                                          ShowForm(tmpLayoutControl)
                                                      Catch ex As Exception
                                                          AdminTrace.Error(ex)
                                                      End Try

                                                      ' Placed after the inner Try so the file is closed
                                                      ' even when reading or opening the designer failed.
                                                      myStream.Close()

                                                  End If
                                              Catch ex As Exception
                                                  GeneralTrace.Trace.Error(ex)
                                              End Try

                                          End Sub)

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub OnColumnFilterChanged()

    End Sub

    ''' <summary>
    ''' Delete key: rebuilds the selection list from every selected row, then runs the same DELETE
    ''' path as the menu. Row handles go through GetDataSourceRowIndex because a row's visual handle
    ''' and its index in the collection can differ.
    ''' </summary>
    Private Sub ListViewSnapin_DelPressed(sender As Object, e As EventArgs) Handles Me.DelPressed

        Try
            ContextMenu_SelectedWallboardDisplayConfigurations.Clear()
            For Each tmpRowHandle As Integer In MyBase.GetSelectedRowHandles
                Dim tmpItem As Struct_WallboardDisplayConfiguration
                tmpItem = AdminAPI.WallboardDisplayConfigurations(ListViewControl.GetDataSourceRowIndex(tmpRowHandle))
                ContextMenu_SelectedWallboardDisplayConfigurations.Add(tmpItem)
            Next
            ' Without Full permission the list is still rebuilt, but nothing is deleted.
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_DisplayConfiguration) = Permission.Full Then
                executeMenuClick("DELETE")
            End If

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try

    End Sub

#End Region

#Region "OverridesMethods"

    ''' <summary>
    ''' Builds the right-click menu. The selection list is cleared first so that items from an
    ''' earlier popup are not acted on.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs)

        Try
            Dim tmpHitInfo As GridHitInfo = ListViewControl.CalcHitInfo(e.Point)
            ContextMenu_SelectedWallboardDisplayConfigurations.Clear()

            ContextMenu = e.Menu
            ' Moves the selection to the row under the pointer before the selected rows are read
            ' below.
            ListViewControl.SelectRow(e.HitInfo.RowHandle)

            If tmpHitInfo.InRow Then

                ' Existing items are cleared only when the click hits a row. Outside a row, no
                ' entries from this class are added.
                If ContextMenu IsNot Nothing Then CType(ContextMenu, DevExpress.Utils.Menu.DXSubMenuItem).Items.Clear()

                Try
                    ' The clicked row is added first. The loop below adds the other selected rows
                    ' and uses Contains to skip the clicked row when it is also selected.
                    WallboardDisplayConfigurationFiredContext = CType(AdminAPI.WallboardDisplayConfigurations(ListViewControl.GetDataSourceRowIndex(tmpHitInfo.RowHandle)), Struct_WallboardDisplayConfiguration)
                    ContextMenu_SelectedWallboardDisplayConfigurations.Add(WallboardDisplayConfigurationFiredContext)

                    For Each tmpRowHandle As Integer In ListViewControl.GetSelectedRows

                        Dim CurrentWallboardDisplayConfiguration As Struct_WallboardDisplayConfiguration = CType(AdminAPI.WallboardDisplayConfigurations(ListViewControl.GetDataSourceRowIndex(tmpRowHandle)), Struct_WallboardDisplayConfiguration)
                        If Not ContextMenu_SelectedWallboardDisplayConfigurations.Contains(CurrentWallboardDisplayConfiguration) Then
                            ContextMenu_SelectedWallboardDisplayConfigurations.Add(CurrentWallboardDisplayConfiguration)
                        End If
                    Next

                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try


                If WallboardDisplayConfigurationFiredContext IsNot Nothing Then

                    ' Full permission gets Properties, Delete, Save-to-file and Duplicate. Read
                    ' permission gets only "Show", which uses the PROPERTY tag. Any other
                    ' permission adds no per-item entry.
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_DisplayConfiguration) = Permission.Full Then

                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Properties"), "PROPERTY", BitmapManager.GetImage(ControlTypes.Properties, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Delete"), "DELETE", BitmapManager.GetImage(ControlTypes.Delete, IconManager.ControlState.GRAY, IconManager.IconSize.Small))
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("SaveToFile"), "SAVETOFILE", True, BitmapManager.GetImage(ControlTypes.Disk, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Duplicate"), "DUPLICATE", BitmapManager.GetImage(ControlTypes.Duplicate, IconManager.ControlState.GREEN, IconManager.IconSize.Small))

                    Else

                        If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_DisplayConfiguration) = Permission.Read Then
                            AddContextMenuEntry(ContextMenu, Localizer.Localize("Show"), "PROPERTY", BitmapManager.GetImage(ControlTypes.Properties, IconManager.ControlState.GRAY, IconManager.IconSize.Small))
                        End If
                    End If


                End If

                ' Add and Load-from-file entries are offered for Full permission whenever the
                ' click hits a row, after any per-item entries.
                If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_DisplayConfiguration) = Permission.Full Then


                    AddContextMenuEntry(ContextMenu, Localizer.Localize("Add"), "ADD", True, SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.ADD))
                    AddContextMenuEntry(ContextMenu, Localizer.Localize("LoadFromFile"), "LoadFromFile".ToUpper, BitmapManager.GetImage(ControlTypes.Disk))
                End If

            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the designer for the row on a left double-click only. The clicked row handle is
    ''' converted to a collection index before the configuration is looked up.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_RowClicked(sender As Object, e As RowClickEventArgs)
        Try
            If CType(e, MouseEventArgs).Clicks = 2 And CType(e, MouseEventArgs).Button = MouseButtons.Left Then
                Dim CurrentData As Struct_WallboardDisplayConfiguration
                Dim CurrentRowIndex As Integer = ListViewControl.GetDataSourceRowIndex(e.RowHandle)
                CurrentData = AdminAPI.WallboardDisplayConfigurations(CurrentRowIndex)

                BeginInvokeIfRequired(SnapIn, Sub()
                                                  Try
                                                      Dim LayoutControl As New WallboardDefinitions.LayoutDesigner
                                                      With LayoutControl
                                                          .Skills = AdminAPI.Skills
                                                          AddHandler .OnSave, AddressOf LayoutDesigner_OnSave
                                                          .Agents = AdminAPI.Agents
                                                          .Languages = AdminAPI.GetAllLanguages(False, True)
                                                          .LanguageQualifications = AdminAPI.LanguageQualifications
                                                          .SkillQualificationsInbound = AdminAPI.SkillQualifications
                                                          .SkillQualificationsOutbound = AdminAPI.SkillQualifications
                                                          .IsNew = False
                                                          .WallboardDisplay = CurrentData
                                                          .ControlBox = False
                                                          .Permission = AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_DisplayConfiguration)
                                                      End With
                                                      ShowForm(LayoutControl)

                                                  Catch ex As Exception
                                                      GeneralTrace.Trace.Error(ex)
                                                  End Try

                                              End Sub)

            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    Protected Friend Overrides Sub On_Initialize(ByVal status As Microsoft.ManagementConsole.AsyncStatus)

    End Sub

    ''' <summary>
    ''' A Nothing DataSource marks the first show, so binding and event wiring happen once. A second
    ''' show adds no duplicate handlers.
    ''' </summary>
    Protected Friend Overrides Sub On_Show()
        If ListViewControl.DataSource Is Nothing Then
            ListViewControl.DataSource = AdminAPI.WallboardDisplayConfigurations
            AddHandler AdminAPI.WallboardDisplayConfigurations.Reset, AddressOf Reseted
            AddHandler AdminAPI.WallboardDisplayConfigurations.ValueAdded, AddressOf CountChanged
            AddHandler AdminAPI.WallboardDisplayConfigurations.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.WallboardDisplayConfigurations.ValueRemoved, AddressOf CountChanged
        End If
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.WallboardDisplayConfigurations.Reset, AddressOf Reseted
            RemoveHandler AdminAPI.WallboardDisplayConfigurations.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.WallboardDisplayConfigurations.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.WallboardDisplayConfigurations.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            MyBase.OnShutdown(status)
        End Try
    End Sub

    ''' <summary>
    ''' Repaints only the changed row. The Contains check skips values that are not in the
    ''' collection, where IndexOf would give -1. UIRefreshWaiter is set only after a repaint.
    ''' </summary>
    Private Sub Refresh(sender As Object, e As ValueEventArgs(Of Struct_WallboardDisplayConfiguration))
        If AdminAPI.WallboardDisplayConfigurations.Contains(e.Value) Then
            ListViewControl.RepaintRow(ListViewControl.GetRowHandle(AdminAPI.WallboardDisplayConfigurations.IndexOf(e.Value)))
            UIRefreshWaiter.Set()
        End If
    End Sub

    ''' <summary>
    ''' Additions and removals shift the rows, so the whole grid is repainted rather than a single
    ''' row.
    ''' </summary>
    Private Sub CountChanged(sender As Object, e As ValueEventArgs(Of Struct_WallboardDisplayConfiguration))
        ListViewControl.RepaintAll()
    End Sub

    Private Sub Reseted(ByVal sender As Object, ByVal e As System.EventArgs)
        ListViewControl.RepaintAll()
    End Sub

    Protected Friend Overrides Sub OnConnected()

    End Sub

    ''' <summary>
    ''' Empties the collection bound as DataSource, so the grid shows no configurations until the
    ''' collection is filled again.
    ''' </summary>
    Protected Friend Overrides Sub OnConnectionLost()
        AdminAPI.WallboardDisplayConfigurations.Clear()
    End Sub

    Protected Friend Overrides Sub SetHeadLine()

    End Sub

    Protected Friend Overrides Sub OnDataRefresh()

    End Sub

    ''' <summary>
    ''' Only the Culture column gets custom text: the stored culture string is wrapped in a
    ''' CultureInfoItem and its LongName is shown. The field name is uppercased before comparing, so
    ''' the match ignores case.
    ''' </summary>
    Protected Friend Overrides Sub GridView_CustomDrawCell(ByVal sender As Object, ByVal e As RowCellCustomDrawEventArgs)
        Try

            Select Case e.Column.FieldName.ToUpper

                Case "Culture".ToUpper

                    Dim tmpCultureInfoItem As CultureInfoItem = New CultureInfoItem(CStr(e.CellValue))

                    If tmpCultureInfoItem IsNot Nothing Then
                        e.DisplayText = tmpCultureInfoItem.LongName
                    Else
                        e.DisplayText = String.Empty
                    End If

            End Select

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    Protected Friend Overrides Sub ListViewMenu_BeforePopup(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


#End Region

End Class
