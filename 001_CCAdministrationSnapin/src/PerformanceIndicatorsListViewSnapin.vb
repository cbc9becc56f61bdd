' Shows the server's performance indicators in a grid list view and lets the user edit, delete,
' create and export them to an SNMP MIB file from context menus, a double-click or the Delete key.
' The grid is bound once to AdminAPI.PerformanceIndicators in On_Show, and that collection's
' events repaint one row or the whole grid until OnShutdown removes the handlers. The row context
' menu and the Delete key first fill a shared list of target indicators, and executeMenuClick then
' reads that list together with a menu tag, so the list must be filled before a tag is dispatched.
' Forms and dialogs are opened through SnapIn.BeginInvokeIfRequired, and errors inside those
' delegates are logged there.
Imports wellevex.PerformanceIndicators
Imports VellaTo.AlarmSystem
Imports DevExpress.XtraGrid
Imports CCAdministrationShared.SharedFunctions
Imports VellaTo
Imports DevExpress.Utils.Menu

Public Class PerformanceIndicatorsListViewSnapin
    Inherits ListViewSnapin
    ''' <summary>
    ''' Target indicators for the next PROPERTIES or DELETE action. It is refilled by
    ''' ListViewControl_PopupMenuShowing and by the Delete-key handler, and read by
    ''' executeMenuClick.
    ''' </summary>
    Private ContextMenu_SelectedPerformanceIndicators As New List(Of PerformanceIndicator)
    ''' <summary>
    ''' Indicator under the mouse at the last right-click. It goes into the target list first, and
    ''' the context menu is only filled while it is not Nothing.
    ''' </summary>
    Private PerformanceIndicatorFiredContext As PerformanceIndicator = Nothing
    ''' <summary>
    ''' Supplies the unbound image column by looking up the indicator at the list-source index in
    ''' AdminAPI.PerformanceIndicators. That lookup only works because On_Show binds the grid
    ''' directly to this collection. A failed lookup or image call is logged and leaves the cell
    ''' empty.
    ''' </summary>
    Public Sub ListViewControl_CustomUnboundColumnData(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData

        Try
            Dim PerformanceIndicator = AdminAPI.PerformanceIndicators(e.ListSourceRowIndex)
            e.Value = BitmapManager.GetImage(PerformanceIndicator)
        Catch ex As Exception
            Trace.Error(ex)
        End Try


    End Sub
    ''' <summary>
    ''' Menu entries carry their command in Tag. Tags are upper-cased here so they match the
    ''' upper-cased Case labels in executeMenuClick, whatever casing the entry was created with.
    ''' </summary>
    Protected Friend Overrides Sub ContextMenuClicked(sender As System.Object, e As System.EventArgs)

        Dim item As DevExpress.Utils.Menu.DXMenuItem = CType(sender, DevExpress.Utils.Menu.DXMenuItem)
        executeMenuClick(item.Tag.ToString.ToUpper)
        Exit Sub

    End Sub
    ''' <summary>
    ''' Runs in two passes. First, each indicator in the target list gets PROPERTIES or DELETE, so
    ''' one form or one confirmation per selected indicator. Then the Add and Export tags run once,
    ''' whatever the selection. For example, with three rows selected, DELETE shows three
    ''' confirmations, while ExportToMIB writes one file. The Add and Export tags match nothing in
    ''' the loop, so they still run when the list is empty.
    ''' </summary>
    Private Sub executeMenuClick(ByVal Tag As String)

        Try
            For Each PerformanceIndicator In ContextMenu_SelectedPerformanceIndicators
                'do menu processing for items having multiple selections here

                Select Case Tag
                    Case "PROPERTIES".ToUpper
                        ' The form is built inside the delegate, and that delegate may run after
                        ' this method returns. The inner Try is what logs its errors, because the
                        ' outer Try only covers scheduling it.
                        SnapIn.BeginInvokeIfRequired(
                            Sub()
                                Try
                                    ' The form is built for the indicator's own type, so an
                                    ' existing Agent indicator opens the Agent variant of the
                                    ' form.
                                    Dim f As New PerformanceIndicatorForm(AdminAPI, PerformanceIndicator.PerformanceIndicatorType)
                                    f.PerformanceIndicator = PerformanceIndicator
                                    ShowForm(f)
                                Catch ex As Exception

                                    Trace.Error(ex)
                                End Try

                            End Sub)
                    Case "DELETE".ToUpper
                        SnapIn.BeginInvokeIfRequired(Sub()
                                                         Try
                                                             Dim s As New SaveForm(AdminAPI)
                                                             ' The confirmation text names the indicator, so with
                                                             ' several rows selected each dialog shows which one
                                                             ' it will delete.
                                                             s.InfoText.Text = wellevex.Localization.Localizer.Localize("DeletePerformanceIndicator") & ": " & PerformanceIndicator.Name
                                                             If ShowDialog(s) = DialogResult.OK Then
                                                                 ' The delete request is only sent when the user
                                                                 ' answers OK. Cancelling one dialog does not affect
                                                                 ' the others queued for the rest of the selection.
                                                                 AdminAPI.Request_Delete_PerformanceIndicator(PerformanceIndicator)
                                                             End If
                                                         Catch ex As Exception
                                                             Trace.Error(ex)
                                                         End Try

                                                     End Sub)

                End Select
            Next

            'do menu processing for items having no multiple selection management here (single selection)
            Select Case Tag
                Case "AddAgentPerformanceIndicator".ToUpper
                    ' The Add and Export handlers are reused with a Nothing event argument. None
                    ' of them reads e, so this is enough to share their logic between the row menu
                    ' and the toolbar-style menu.
                    Menu_AddAgentPerformanceIndicator_ItemClick(Me, Nothing)
                Case "AddContactPerformanceIndicator".ToUpper
                    Menu_AddContactPerformanceIndicator_ItemClick(Me, Nothing)
                Case "AddACDPerformanceIndicator".ToUpper
                    Menu_AddACDPerformanceIndicator_ItemClick(Me, Nothing)
                Case "AddCampaignPerformanceIndicator".ToUpper
                    Menu_AddCampaignPerformanceIndicator_ItemClick(Me, Nothing)
                Case "AddGeneralPerformanceIndicator".ToUpper
                    Menu_AddGeneralPerformanceIndicator_ItemClick(Me, Nothing)
                Case "ExportToMIB".ToUpper
                    Menu_ExportToMIB_ItemClick(Me, Nothing)
                Case "ExportToMIBOIDsOnly".ToUpper
                    Menu_ExportToMIBOIDsOnly_ItemClick(Me, Nothing)
            End Select


        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the raw enum values in three columns with localized text. Field names are compared
    ''' upper-cased, so the match ignores case. For example, a cell bound to "State" is cast to
    ''' PerformanceIndicatorState before it is localized. Other columns keep their default text.
    ''' </summary>
    Protected Friend Overrides Sub GridView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)

        Try
            Select Case e.Column.FieldName.ToUpper
                Case "Order".ToUpper
                    e.DisplayText = wellevex.Localization.Localizer.Localize(CType(e.CellValue, ValueOrder))
                Case "PerformanceIndicatorType".ToUpper
                    e.DisplayText = wellevex.Localization.Localizer.Localize(CType(e.CellValue, PerformanceIndicatorType))
                Case "State".ToUpper
                    e.DisplayText = wellevex.Localization.Localizer.Localize(CType(e.CellValue, VellaTo.PerformanceIndicatorState))
            End Select
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the row context menu and fills the target list. The clicked row comes first, then the
    ''' other selected rows without duplicates. For example, if rows A and C are selected and the
    ''' user right-clicks C, the list becomes C, A. A right-click outside a row leaves the grid's
    ''' menu untouched.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)
        Try
            'Context Menu positioning based on the current mouse coordinates

            Dim hitInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = Me.ListViewControl.CalcHitInfo(e.Point)
            ' The list is cleared on every popup, so indicators from an earlier menu are never
            ' acted on by this one.
            ContextMenu_SelectedPerformanceIndicators.Clear()
            ContextMenu = e.Menu
            Me.ListViewControl.SelectRow(e.HitInfo.RowHandle)
            If hitInfo.InRow Then
                If ContextMenu IsNot Nothing Then
                    ' The grid's default items are removed so that only the entries added below
                    ' appear.
                    ContextMenu.Items.Clear()
                End If

                Try


                    ' Grid row handles are converted to data-source indexes before the collection
                    ' is indexed, because sorting or filtering makes the two differ.
                    PerformanceIndicatorFiredContext = AdminAPI.PerformanceIndicators(Me.ListViewControl.GetDataSourceRowIndex(hitInfo.RowHandle))
                    ContextMenu_SelectedPerformanceIndicators.Add(PerformanceIndicatorFiredContext)
                    For Each rowId In Me.ListViewControl.GetSelectedRows
                        Dim PerformanceIndicator = AdminAPI.PerformanceIndicators(Me.ListViewControl.GetDataSourceRowIndex(rowId))
                        If Not ContextMenu_SelectedPerformanceIndicators.Contains(PerformanceIndicator) Then
                            ContextMenu_SelectedPerformanceIndicators.Add(PerformanceIndicator)
                        End If
                    Next
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try
                'Show context menu for the owner

                If PerformanceIndicatorFiredContext IsNot Nothing Then
                    ' Properties and Delete need full PerformanceCounters permission. Add and
                    ' Export are offered to anyone who right-clicks a row.
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.PerformanceCounters) = VellaTo.Permissions.Base.Permission.Full Then
                        ' The Properties and Delete tags are already upper-case. The Add and
                        ' Export tags are upper-cased so they match the same Case labels in
                        ' executeMenuClick.
                        AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("Properties"), "PROPERTIES", BitmapManager.GetImage(VellaTo.ControlTypes.PerformanceIndicators))
                        AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("Delete"), "DELETE", BitmapManager.GetImage(ControlTypes.Delete))
                    End If
                    ' The True argument is passed only for the first Add entry and the first
                    ' Export entry.
                    AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("AddAgentPerformanceIndicator"), "AddAgentPerformanceIndicator".ToUpper, True, BitmapManager.GetImage(New AgentPerformanceIndicator))
                    AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("AddContactPerformanceIndicator"), "AddContactPerformanceIndicator".ToUpper, BitmapManager.GetImage(New ConversationPerformanceIndicator))
                    AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("AddACDPerformanceIndicator"), "AddACDPerformanceIndicator".ToUpper, BitmapManager.GetImage(New ACDPerformanceIndicator))
                    AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("AddCampaignPerformanceIndicator"), "AddCampaignPerformanceIndicator".ToUpper, BitmapManager.GetImage(New CampaignPerformanceIndicator))
                    AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("AddGeneralPerformanceIndicator"), "AddGeneralPerformanceIndicator".ToUpper, BitmapManager.GetImage(New GeneralPerformanceIndicator))
                    AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("ExportToMIB"), "ExportToMIB".ToUpper, True, BitmapManager.GetImage(ControlTypes.SNMP))
                    AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("ExportToMIBOIDsOnly"), "ExportToMIBOIDsOnly".ToUpper, BitmapManager.GetImage(ControlTypes.SNMP, IconManager.ControlState.GREENyellow))

                End If
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only a left double-click opens the properties form, and only for the clicked indicator,
    ''' whatever else is selected.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_RowClicked(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)
        Try
            If e.Clicks = 2 And e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' The row handle is mapped to a data-source index for the same sorting and
                ' filtering reason as in the context menu.
                Dim RowIndex = Me.ListViewControl.GetDataSourceRowIndex(e.RowHandle)
                Dim PerformanceIndicator = AdminAPI.PerformanceIndicators(RowIndex)
                SnapIn.BeginInvokeIfRequired(Sub()
                                                 Try
                                                     Dim f As New PerformanceIndicatorForm(AdminAPI, PerformanceIndicator.PerformanceIndicatorType)
                                                     f.PerformanceIndicator = PerformanceIndicator
                                                     ShowForm(f)
                                                 Catch ex As Exception
                                                     Trace.Error(ex)
                                                 End Try
                                             End Sub)

            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Left empty; loading is done in On_Show instead.
    ''' </summary>
    Protected Friend Overrides Sub On_Initialize(ByVal status As Microsoft.ManagementConsole.AsyncStatus)

    End Sub
    ''' <summary>
    ''' The DataSource check makes the binding and the four handler subscriptions happen only once,
    ''' even if the view is shown many times. Without it, each show would add another set of
    ''' handlers and repaint once more per event.
    ''' </summary>
    Protected Friend Overrides Sub On_Show()
        If Me.ListViewControl.DataSource Is Nothing Then
            Me.ListViewControl.DataSource = AdminAPI.PerformanceIndicators
            AddHandler AdminAPI.PerformanceIndicators.Reset, AddressOf CountChanged
            AddHandler AdminAPI.PerformanceIndicators.ValueAdded, AddressOf CountChanged
            ' A changed value only needs its own row repainted. Reset, add and remove can shift
            ' row positions, so those repaint everything.
            AddHandler AdminAPI.PerformanceIndicators.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.PerformanceIndicators.ValueRemoved, AddressOf CountChanged
        End If

    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.PerformanceIndicators.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.PerformanceIndicators.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.PerformanceIndicators.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.PerformanceIndicators.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            MyBase.OnShutdown(status)
        End Try
    End Sub

    ''' <summary>
    ''' The Contains guard skips values that are no longer in the collection before their position
    ''' is looked up. The collection index is converted to a grid row handle because the grid may be
    ''' sorted differently. UIRefreshWaiter is signalled only after a row has been repainted.
    ''' </summary>
    Private Sub Refresh(sender As Object, e As ValueEventArgs(Of PerformanceIndicator))
        If AdminAPI.PerformanceIndicators.Contains(e.Value) Then
            Me.ListViewControl.RepaintRow(ListViewControl.GetRowHandle(AdminAPI.PerformanceIndicators.IndexOf(e.Value)))
            UIRefreshWaiter.Set()
        End If
    End Sub

    ''' <summary>
    ''' Repaints the whole grid, because a reset, add or remove can change every row's position.
    ''' </summary>
    Private Sub CountChanged(sender As Object, e As System.EventArgs)
        Me.ListViewControl.RepaintAll()
    End Sub
    Protected Friend Overrides Sub OnConnected()
    End Sub
    Protected Friend Overrides Sub OnConnectionLost()
        ' Empties the bound collection when the connection drops, so the grid no longer shows
        ' indicators from the lost session.
        AdminAPI.PerformanceIndicators.Clear()
    End Sub
    Protected Friend Overrides Sub SetHeadLine()
        'Nothing to do
    End Sub

    Public Sub New()
        MyBase.New()
        ' These are the grid columns this view supports. Order, PerformanceIndicatorType and State
        ' are the ones GridView_CustomDrawCell turns into localized text.
        SupportedFields = {"Name", "Description", "PerformanceIndicatorType", "Order", "State"}
    End Sub

    Protected Friend Overrides Sub OnDataRefresh()
        'nothing to do
    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(sender As Object, e As System.ComponentModel.CancelEventArgs)
        'nothing to do
    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(sender As Object, e As System.EventArgs)
        'nothing to do
    End Sub

    Protected Friend Overrides Sub ListView_CustomRowFilter(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs)
        'nothing to do
    End Sub

    ''' <summary>
    ''' Items for the non-row popup menu. WithEvents ties each one to its Handles ItemClick method
    ''' below, and executeMenuClick calls the same methods directly.
    ''' </summary>
    Private WithEvents Menu_AddACDPerformanceIndicator As New DevExpress.XtraBars.BarStaticItem
    Private WithEvents Menu_AddAgentPerformanceIndicator As New DevExpress.XtraBars.BarStaticItem
    Private WithEvents Menu_AddCampaignPerformanceIndicator As New DevExpress.XtraBars.BarStaticItem
    Private WithEvents Menu_AddContactPerformanceIndicator As New DevExpress.XtraBars.BarStaticItem
    Private WithEvents Menu_AddGeneralPerformanceIndicator As New DevExpress.XtraBars.BarStaticItem

    Private WithEvents Menu_ExportToMIB As New DevExpress.XtraBars.BarStaticItem
    Private WithEvents Menu_ExportToMIBOIDsOnly As New DevExpress.XtraBars.BarStaticItem
    ''' <summary>
    ''' Only a root administrator gets the Add and Export items in this menu, while the row context
    ''' menu offers them to anyone with a row under the mouse. Captions, names and glyphs are set
    ''' again on every popup before each item is added.
    ''' </summary>
    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, e As System.ComponentModel.CancelEventArgs)

        If AdminAPI.LoggedinAdministrator.IsRootAdmin Then
            Menu_AddAgentPerformanceIndicator.Caption = wellevex.Localization.Localizer.Localize("AddAgentPerformanceIndicator")
            Menu_AddAgentPerformanceIndicator.Name = "AddAgentPerformanceIndicator"
            Menu_AddAgentPerformanceIndicator.Glyph = BitmapManager.GetImage(New AgentPerformanceIndicator)
            AddContextMenuItem(Menu_AddAgentPerformanceIndicator)

            Menu_AddContactPerformanceIndicator.Caption = wellevex.Localization.Localizer.Localize("AddContactPerformanceIndicator")
            Menu_AddContactPerformanceIndicator.Name = "AddContactPerformanceIndicator"
            Menu_AddContactPerformanceIndicator.Glyph = BitmapManager.GetImage(New ConversationPerformanceIndicator)
            AddContextMenuItem(Menu_AddContactPerformanceIndicator)

            Menu_AddACDPerformanceIndicator.Caption = wellevex.Localization.Localizer.Localize("AddACDPerformanceIndicator")
            Menu_AddACDPerformanceIndicator.Name = "AddACDPerformanceIndicator"
            Menu_AddACDPerformanceIndicator.Glyph = BitmapManager.GetImage(New ACDPerformanceIndicator)
            AddContextMenuItem(Menu_AddACDPerformanceIndicator)

            Menu_AddCampaignPerformanceIndicator.Caption = wellevex.Localization.Localizer.Localize("AddCampaignPerformanceIndicator")
            Menu_AddCampaignPerformanceIndicator.Name = "AddCampaignPerformanceIndicator"
            Menu_AddCampaignPerformanceIndicator.Glyph = BitmapManager.GetImage(New CampaignPerformanceIndicator)
            AddContextMenuItem(Menu_AddCampaignPerformanceIndicator)

            Menu_AddGeneralPerformanceIndicator.Caption = wellevex.Localization.Localizer.Localize("AddGeneralPerformanceIndicator")
            Menu_AddGeneralPerformanceIndicator.Name = "AddGeneralPerformanceIndicator"
            Menu_AddGeneralPerformanceIndicator.Glyph = BitmapManager.GetImage(New GeneralPerformanceIndicator)
            AddContextMenuItem(Menu_AddGeneralPerformanceIndicator)

            Menu_ExportToMIB.Caption = wellevex.Localization.Localizer.Localize("ExportToMIB")
            Menu_ExportToMIB.Name = "ExportToMIB"
            Menu_ExportToMIB.Glyph = BitmapManager.GetImage(ControlTypes.SNMP)
            ' This is the only item here added with True as the second argument.
            AddContextMenuItem(Menu_ExportToMIB, True)

            Menu_ExportToMIBOIDsOnly.Caption = wellevex.Localization.Localizer.Localize("ExportToMIBOIDsOnly")
            Menu_ExportToMIBOIDsOnly.Name = "ExportToMIBOIDsOnly"
            Menu_ExportToMIBOIDsOnly.Glyph = BitmapManager.GetImage(ControlTypes.SNMP, IconManager.ControlState.GREENyellow)
            AddContextMenuItem(Menu_ExportToMIBOIDsOnly)
        End If

    End Sub

    ''' <summary>
    ''' Each Add handler opens the form in a mode that matches a new, empty indicator object. The
    ''' type passed to the form and the object assigned to it must agree.
    ''' </summary>
    Private Sub Menu_AddACDPerformanceIndicator_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_AddACDPerformanceIndicator.ItemClick
        Try
            SnapIn.BeginInvokeIfRequired(
                Sub()
                    Try
                        Dim f As New PerformanceIndicatorForm(AdminAPI, AlarmSystem.PerformanceIndicatorType.ACD)
                        f.PerformanceIndicator = New ACDPerformanceIndicator
                        ShowForm(f)
                    Catch ex As Exception

                        Trace.Error(ex)
                    End Try

                End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Menu_AddAgentPerformanceIndicator_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_AddAgentPerformanceIndicator.ItemClick
        Try
            SnapIn.BeginInvokeIfRequired(
                Sub()
                    Try
                        Dim f As New PerformanceIndicatorForm(AdminAPI, AlarmSystem.PerformanceIndicatorType.Agent)
                        f.PerformanceIndicator = New AgentPerformanceIndicator
                        ShowForm(f)
                    Catch ex As Exception

                        Trace.Error(ex)
                    End Try

                End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    Private Sub Menu_AddCampaignPerformanceIndicator_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_AddCampaignPerformanceIndicator.ItemClick
        Try
            SnapIn.BeginInvokeIfRequired(
                 Sub()
                     Try
                         Dim f As New PerformanceIndicatorForm(AdminAPI, AlarmSystem.PerformanceIndicatorType.Campaign)
                         f.PerformanceIndicator = New CampaignPerformanceIndicator
                         ShowForm(f)
                     Catch ex As Exception

                         Trace.Error(ex)
                     End Try

                 End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    Private Sub Menu_AddContactPerformanceIndicator_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_AddContactPerformanceIndicator.ItemClick
        Try
            SnapIn.BeginInvokeIfRequired(
                 Sub()
                     Try
                         ' The Contact form type is paired with a ConversationPerformanceIndicator
                         ' object.
                         Dim f As New PerformanceIndicatorForm(AdminAPI, AlarmSystem.PerformanceIndicatorType.Contact)
                         f.PerformanceIndicator = New ConversationPerformanceIndicator
                         ShowForm(f)
                     Catch ex As Exception

                         Trace.Error(ex)
                     End Try

                 End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    Private Sub Menu_AddGeneralPerformanceIndicator_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_AddGeneralPerformanceIndicator.ItemClick
        Try
            SnapIn.BeginInvokeIfRequired(
                 Sub()
                     Try
                         Dim f As New PerformanceIndicatorForm(AdminAPI, AlarmSystem.PerformanceIndicatorType.General)
                         f.PerformanceIndicator = New GeneralPerformanceIndicator
                         ShowForm(f)
                     Catch ex As Exception

                         Trace.Error(ex)
                     End Try

                 End Sub)

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' ExportToMIB writes the full file, and ExportToMIBOIDsOnly passes False for the reduced
    ''' variant. Both use the same save dialog and object writer.
    ''' </summary>
    Private Sub Menu_ExportToMIB_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_ExportToMIB.ItemClick
        Try
            CreateMIBFile(True)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    Private Sub Menu_ExportToMIBOIDsOnly_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_ExportToMIBOIDsOnly.ItemClick
        Try
            CreateMIBFile(False)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' If the user cancels the save dialog, nothing is created. With AddExtension and DefaultExt
    ''' set, a file name typed without an extension gets ".mib" appended. FullFile picks the True or
    ''' False form of both CreateMIBFile and CloseMIBFile. The objects are written between those two
    ''' calls, so the file must be open before WriteObjectsToMIB runs.
    ''' </summary>
    Private Sub CreateMIBFile(FullFile As Boolean)
        Dim f As New SaveFileDialog
        With f
            .AddExtension = True
            .DefaultExt = ".mib"
            .SupportMultiDottedExtensions = False
            .AutoUpgradeEnabled = True
            .Title = wellevex.Localization.Localizer.Localize("SaveMIB")
        End With
        If f.ShowDialog() = DialogResult.OK Then
            Dim m As New SNMP.MIBBase
            If FullFile Then
                m.CreateMIBFile(f.FileName, True)
                WriteObjectsToMIB(m)
                m.CloseMIBFile()
            Else
                m.CreateMIBFile(f.FileName, False)
                WriteObjectsToMIB(m)
                m.CloseMIBFile(False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds one MIB object per indicator under an identifier taken from the licensing customer. An
    ''' empty company name becomes "NONAME", and missing licensing or customer data becomes "DEMO".
    ''' Each indicator has its own Try, so a failure on one indicator, for example a Nothing
    ''' description making Replace throw, is logged and the loop goes on with the next.
    ''' </summary>
    Private Sub WriteObjectsToMIB(MIB As SNMP.MIBBase)

        Try
            Dim ObjIdentifier As String = String.Empty
            If Not AdminAPI.Licensing Is Nothing AndAlso Not AdminAPI.Licensing.Customer Is Nothing Then
                ObjIdentifier = IIf(String.IsNullOrEmpty(AdminAPI.Licensing.Customer.Company), "NONAME", AdminAPI.Licensing.Customer.Company).ToString
            Else
                ObjIdentifier = "DEMO"
            End If
            Try
                For Each perfind As PerformanceIndicator In AdminAPI.PerformanceIndicators
                    Try
                        ' PlainCompile runs before ResultType is read for the type mapping below.
                        perfind.PlainCompile()
                        ' Indicators whose names contain Unicode characters are left out of the
                        ' MIB entirely.
                        If (GeneralFunctions.ContainsUnicodeCharacters(perfind.Name)) Then Continue For
                        Dim objtype As SNMP.SNMPObjectType = SNMP.SNMPObjectType.OCTETTSTRING
                        ' Maps the result type to an SNMP type. Int32 and Int16 become Integer32,
                        ' Int64 becomes Integer64, and anything else, for example Double or
                        ' String, becomes an octet string.
                        Select Case perfind.ResultType
                            Case GetType(System.Int32), GetType(System.Int16), GetType(Int32)
                                objtype = SNMP.SNMPObjectType.Integer32
                            Case GetType(System.Int64), GetType(System.Int64), GetType(Int16)
                                objtype = SNMP.SNMPObjectType.Integer64
                            Case Else
                                objtype = SNMP.SNMPObjectType.OCTETTSTRING
                        End Select
                        ' Spaces in the name and description become underscores, so "Calls
                        ' Waiting" is written as "Calls_Waiting". The indicator ID and the
                        ' server's SnmpId place the object in the tree. General indicators are
                        ' read-only and all other types are read-write.
                        MIB.AddObject(AdminAPI.ServerConfiguration.SnmpId, ObjIdentifier, perfind.Name.Replace(" ", "_"), perfind.Description.Replace(" ", "_"), perfind.ID, IIf(perfind.PerformanceIndicatorType = PerformanceIndicatorType.General, SNMP.SNMPAccessLevel.read_only, SNMP.SNMPAccessLevel.read_write), objtype)
                    Catch ex As Exception
                        AdminTrace.Error(ex)
                    End Try

                Next
            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub OnColumnFilterChanged()
        'nothing to do
    End Sub

    ''' <summary>
    ''' The Delete key rebuilds the target list from every selected row, not just a focused one.
    ''' DELETE runs only with full PerformanceCounters permission; without it the key does nothing
    ''' beyond rebuilding the list.
    ''' </summary>
    Private Sub ListViewSnapin_DelPressed(sender As Object, e As System.EventArgs) Handles Me.DelPressed

        Try
            ContextMenu_SelectedPerformanceIndicators.Clear()
            For Each handle In GetSelectedRowHandles()
                Dim PerformanceIndicator = AdminAPI.PerformanceIndicators(Me.ListViewControl.GetDataSourceRowIndex(handle))
                ContextMenu_SelectedPerformanceIndicators.Add(PerformanceIndicator)
            Next
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.PerformanceCounters) = VellaTo.Permissions.Base.Permission.Full Then
                ' The tag is passed already upper-cased, because executeMenuClick compares it
                ' directly against upper-case labels.
                executeMenuClick("DELETE")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

End Class
