' Shows the administrator's report designs in a console list view, and opens the designer, a
' report window or a delete confirmation from the row's context menu, a double click or the Delete
' key. On_Show binds the grid to AdminAPI.ReportDesigns and subscribes to its change events, and
' OnShutdown unsubscribes them. The popup handler fills ContextMenu_SelectedReportDesigns and
' builds entries by permission. ContextMenuClicked then hands the entry's tag to executeMenuClick,
' which applies it to each collected design. Designs open in one shared ReportDesignForm, while
' every report window runs on its own STA thread.
Imports System.Diagnostics.CodeAnalysis
Imports System.Globalization
Imports System.Linq
Imports System.Threading
Imports CCAdministrationShared.SharedFunctions
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraBars
Imports Microsoft.ManagementConsole
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions.Base
Imports wellevex.Localization

Public Class ReportDesignListViewSnapin
    Inherits ListViewSnapin

#Region "definitions"
    ''' <summary>
    ''' The single designer window that showDesigner reuses; it is rebuilt only when it is missing,
    ''' disposed or has no handle.
    ''' </summary>
    Private ReportDesignForm As ReportDesignForm
    Private ReportShowForm As ReportDesignForm
    ''' <summary>
    ''' The thread the designer form was created on; showDesigner compares against it to decide
    ''' whether the form must be recreated.
    ''' </summary>
    Private DesignerUIThread As Thread
#End Region

#Region "private members"
    ''' <summary>
    ''' Designs that the next menu action applies to, in order: the right-clicked row first, then
    ''' the other selected rows without duplicates. It is refilled by the popup handler and by the
    ''' Delete key handler, and read by executeMenuClick.
    ''' </summary>
    Private ContextMenu_SelectedReportDesigns As New List(Of VellaTo.GeneralDefinitions.Struct_ReportDesign)
    ''' <summary>
    ''' The design under the pointer when the context menu last opened; it decides which entries are
    ''' added to the menu.
    ''' </summary>
    Private ReportDesignFiredContext As VellaTo.GeneralDefinitions.Struct_ReportDesign = Nothing
#End Region


#Region "ListViewEvents"
#Region "Shared ListView Events"
    ''' <summary>
    ''' Supplies the icon column. ListSourceRowIndex indexes AdminAPI.ReportDesigns directly because
    ''' On_Show made that collection the grid's data source. Designs without an owner get the
    ''' general image, and owned ones get the small variant.
    ''' </summary>
    Public Sub ListViewControl_CustomUnboundColumnData(sender As Object, e As CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            Dim ReportDesign = AdminAPI.ReportDesigns.Item(e.ListSourceRowIndex)
            If ReportDesign.Owner.HasValue = False Then
                e.Value = CCAdministrationShared.SharedFunctions.BitmapManager.GetImage(ReportDesign)
            Else
                e.Value = CCAdministrationShared.SharedFunctions.BitmapManager.GetImage(ReportDesign, IconManager.IconSize.Small, False)
            End If

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the raw Owner key with readable text: a missing owner shows the localized
    ''' "General", and any other value is looked up by its string form in AdminAPI.Agents and shown
    ''' as that agent's name.
    ''' </summary>
    Public Sub ListViewControl_CustomeDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles ListViewControl.CustomeDrawCell
        If e.Column.FieldName = "Owner" Then
            e.DisplayText = If(e.CellValue Is Nothing, Localizer.Localize("General"), AdminAPI.Agents.TryGetValue(e.CellValue.ToString()).Name)
        End If
    End Sub
#End Region
#Region "ContextMenu Click"
    ''' <summary>
    ''' Menu entries carry their command in Tag, and it is upper-cased here so that executeMenuClick
    ''' can compare it case-insensitively against upper-cased literals.
    ''' </summary>
    Protected Friend Overrides Sub ContextMenuClicked(sender As Object, e As EventArgs)
        executeMenuClick(DirectCast(sender, DXMenuItem).Tag.ToString.ToUpper())
    End Sub

    ''' <summary>
    ''' Runs the command once for every design in ContextMenu_SelectedReportDesigns. For example,
    ''' with three rows selected, SHOW opens three report windows and DELETE asks for confirmation
    ''' three times. ADD is handled after the loop, so it runs once and runs even when nothing is
    ''' selected. Errors from any case end the whole loop and are only traced.
    ''' </summary>
    Private Sub executeMenuClick(ByVal Tag As String)
        Try

            For Each ReportDesign In ContextMenu_SelectedReportDesigns
                Select Case Tag
                    Case "CreateReportFromDesign".ToUpper
                        ' Builds a frozen report from the design with no auto-run calendar and
                        ' owned by the logged-in administrator, then opens it in its own window.
                        Dim Report As New Struct_Report With {.AutoRunCalendar = Nothing, .DesignID = ReportDesign.ID, .Name = ReportDesign.Name, .Description = ReportDesign.Description, .ReportType = ReportType.Freezed, .OwnerID = AdminAPI.LoggedinAdministrator.Key}
                        createScheduledReport(Report)
                    Case "PROPERTY".ToUpper
                        showDesigner(ReportDesign, VellaTo.Permissions.Base.Permission.Full)
                    Case "SHOW".ToUpper
                        Dim Report As New Struct_Report With {.AutoRunCalendar = Nothing, .DesignID = ReportDesign.ID, .Name = ReportDesign.Name, .Description = ReportDesign.Description, .ReportType = ReportType.Freezed, .OwnerID = AdminAPI.LoggedinAdministrator.Key}
                        showReport(Report)
                    Case "DELETE".ToUpper
                        ' Each confirmation dialog is marshalled onto the snap-in's thread. The
                        ' delete request is sent only if the dialog returns OK, so cancelling
                        ' leaves the design untouched.
                        SnapIn.BeginInvokeIfRequired(
                            Sub()
                                Try
                                    Dim saveScreen As New SaveForm(AdminAPI)
                                    saveScreen.InfoText.Text = Localizer.Localize("ReportDesignDelete") & Environment.NewLine & ReportDesign.Name
                                    saveScreen.Text = Localizer.Localize("ReportDesignDelete")
                                    Dim options As DialogResult = ShowDialog(saveScreen)
                                    If options = System.Windows.Forms.DialogResult.OK Then
                                        AdminAPI.Request_Admin_Delete_ReportDesign(ReportDesign.ID)
                                    End If
                                Catch ex As Exception
                                    GeneralTrace.Trace.Error(ex)
                                End Try
                            End Sub)
                    Case "COPY".ToUpper
                        saveReportDesignAsCopy(ReportDesign)
                    ' This literal is already upper case, so it matches without ToUpper. Clearing
                    ' Owner and saving turns a personal design into a general one, shown as
                    ' "General" in the Owner column.
                    Case "MAKEGENERAL"
                        ReportDesign.Owner = Nothing
                        AdminAPI.Request_Admin_Save_ReportDesign(ReportDesign)
                End Select
            Next

            If Tag = "ADD".ToUpper Then
                Menu_New_ItemClick(Me, Nothing)
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies only Name, Description and Design into a fresh object, so the new design keeps its
    ''' default ID and Owner. For example, a design named "Sales" is saved as "(Copy) Sales", with
    ''' "Copy" localized.
    ''' </summary>
    Private Sub saveReportDesignAsCopy(ByVal Design As VellaTo.GeneralDefinitions.Struct_ReportDesign)
        Dim reportDesign As New VellaTo.GeneralDefinitions.Struct_ReportDesign()
        With reportDesign
            .Name = "(" & Localizer.Localize("Copy") & ") " & Design.Name
            .Description = Design.Description
            .Design = Design.Design
        End With
        AdminAPI.Request_Admin_Save_ReportDesign(reportDesign)
    End Sub

#End Region
#End Region

    ''' <summary>
    ''' Left empty; the Owner column text is set in ListViewControl_CustomeDrawCell instead.
    ''' </summary>
    Protected Friend Overrides Sub GridView_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
    End Sub

    ''' <summary>
    ''' Opens the report on a new STA thread that runs its own message loop through Application.Run.
    ''' Each call gives an independent window that keeps running while the console stays responsive.
    ''' </summary>
    Private Sub createScheduledReport(ByVal Report As Struct_Report)
        Dim ShowReportThread = New Thread(
                    Sub()
                        Try
                            Dim ShowForm As New ReportForm(Path) With {.Permission = VellaTo.Permissions.Base.Permission.Full, .API = AdminAPI, .Report = Report}
                            Application.Run(ShowForm)
                        Catch ex As Exception
                            GeneralTrace.Trace.Error(ex)
                        End Try
                    End Sub)
        ShowReportThread.SetApartmentState(ApartmentState.STA)
        ' Culture and UI culture are set before Start, so the form and its formatting use the
        ' administrator's language from the moment they are created.
        ShowReportThread.CurrentCulture = New Global.System.Globalization.CultureInfo(AdminAPI.LoggedinAdministrator.Culture)
        ShowReportThread.CurrentUICulture = New Global.System.Globalization.CultureInfo(AdminAPI.LoggedinAdministrator.Culture)
        ShowReportThread.Start()
    End Sub

    ''' <summary>
    ''' Works the same way as createScheduledReport: an STA thread with its own message loop shows a
    ''' ReportForm with full permission.
    ''' </summary>
    Private Sub showReport(ByVal Report As Struct_Report)
        Dim ShowReportThread = New Thread(
                    Sub()
                        Try

                            Dim ShowForm As New ReportForm(Path) With {.Permission = VellaTo.Permissions.Base.Permission.Full, .API = AdminAPI, .Report = Report}
                            Application.Run(ShowForm)
                        Catch ex As Exception
                            GeneralTrace.Trace.Error(ex)
                        End Try
                    End Sub)
        ShowReportThread.SetApartmentState(ApartmentState.STA)
        ShowReportThread.CurrentCulture = New Global.System.Globalization.CultureInfo(AdminAPI.LoggedinAdministrator.Culture)
        ShowReportThread.CurrentUICulture = New Global.System.Globalization.CultureInfo(AdminAPI.LoggedinAdministrator.Culture)
        ShowReportThread.Start()
    End Sub

    Private Sub showDesigner(ByVal ReportDesign As Struct_ReportDesign, ByVal Permission As VellaTo.Permissions.Base.Permission)
        ' Only one designer form exists at a time, and it lives on DesignerUIThread: the console's
        ' thread, the one Mono's X11 driver serves (on a thread with a message loop of its own, a
        ' scroll in the designer waits for an X event that the console's loop takes, and both
        ' hang). That thread takes the administrator's culture. The form is made when there is
        ' none or it has no live handle; otherwise the design is handed to the running form.
        If DesignerUIThread Is Nothing OrElse (ReportDesignForm Is Nothing OrElse ReportDesignForm.IsHandleCreated = False) Then
            DesignerUIThread = Thread.CurrentThread
            DesignerUIThread.CurrentCulture = New Global.System.Globalization.CultureInfo(AdminAPI.LoggedinAdministrator.Culture)
            DesignerUIThread.CurrentUICulture = New Global.System.Globalization.CultureInfo(AdminAPI.LoggedinAdministrator.Culture)
            Try
                ' The form is rebuilt if it was disposed or never got a handle.
                If ReportDesignForm Is Nothing OrElse ReportDesignForm.IsDisposed OrElse ReportDesignForm.IsHandleCreated = False Then
                    ReportDesignForm = New ReportDesignForm(AdminAPI, Permission, Path())
                    ' The design is added before Show, so the new window opens with it already
                    ' loaded.
                    ReportDesignForm.AddReportInDesigner(ReportDesign)
                    ReportDesignForm.Show()
                Else
                    ReportDesignForm.AddReportInDesigner(ReportDesign)
                End If
            Catch ex As Exception
                GeneralTrace.Trace.Error(ex)
            End Try
        Else
            ' A live form already exists, so the design is added through Invoke. This runs on the
            ' form's owning thread, and the caller waits until the design is added and the form is
            ' shown.
            ReportDesignForm.Invoke(Sub()
                                        Try
                                            ReportDesignForm.AddReportInDesigner(ReportDesign)
                                            ReportDesignForm.Show()
                                        Catch ex As Exception
                                            GeneralTrace.Trace.Error(ex)
                                        End Try
                                    End Sub)
        End If
    End Sub

#Region "ListView PopupMenu"
    ''' <summary>
    ''' Rebuilds the context menu every time it opens, and records which designs the chosen entry
    ''' will act on.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(ByVal sender As Object, ByVal e As PopupMenuShowingEventArgs)
        Try
            Dim ghi As GridHitInfo = ListViewControl.CalcHitInfo(e.Point)

            Me.ContextMenu_SelectedReportDesigns.Clear()

            ContextMenu = e.Menu

            ' Selecting the row under the pointer makes a right-click count as a selection, so the
            ' row is included in GetSelectedRows below.
            ListViewControl.SelectRow(e.HitInfo.RowHandle)

            If ghi.InRow = True Then
                ' Entries from the previous popup are removed, so the menu never shows items for a
                ' different row.
                If ContextMenu IsNot Nothing Then DirectCast(ContextMenu, DevExpress.Utils.Menu.DXSubMenuItem).Items.Clear()

                Try
                    ReportDesignFiredContext = AdminAPI.ReportDesigns.Item(ListViewControl.GetDataSourceRowIndex(ghi.RowHandle))
                    Me.ContextMenu_SelectedReportDesigns.Add(ReportDesignFiredContext)
                    ' The right-clicked design was added first, and Contains stops it from being
                    ' added twice when it is also among the selected rows.
                    For Each intRowHandle As Integer In ListViewControl.GetSelectedRows
                        Dim struct_ReportDesign = AdminAPI.ReportDesigns.Item(ListViewControl.GetDataSourceRowIndex(intRowHandle))
                        If Not Me.ContextMenu_SelectedReportDesigns.Contains(struct_ReportDesign) Then Me.ContextMenu_SelectedReportDesigns.Add(struct_ReportDesign)
                    Next
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try

                If ReportDesignFiredContext IsNot Nothing Then
                    ' Root administrators get Properties and Delete, plus CreateReportFromDesign
                    ' for general designs. For example, right-clicking an owned design as root
                    ' gives Properties, Delete, Add, Copy and MakeGeneral.
                    If AdminAPI.LoggedinAdministrator.IsRootAdmin Then
                        AddContextMenuEntry(CType(ContextMenu, DXSubMenuItem), Localizer.Localize("Properties"), "PROPERTY", BitmapManager.GetImage(ControlTypes.Reporting))
                        If ReportDesignFiredContext.Owner.HasValue = False Then
                            AddContextMenuEntry(CType(ContextMenu, DXSubMenuItem), Localizer.Localize("CreateReportFromDesign"), "CreateReportFromDesign", BitmapManager.GetImage(ControlTypes.Reporting))
                        End If
                        AddContextMenuEntry(CType(ContextMenu, DXSubMenuItem), Localizer.Localize("Delete"), "DELETE", BitmapManager.GetImage(ControlTypes.Delete))
                    Else
                        ' Non-root administrators with full ReportDesign permission get Show, plus
                        ' CreateReportFromDesign for general designs. With any lesser permission
                        ' they get neither entry.
                        If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.ReportDesign) = Permission.Full Then
                            If ReportDesignFiredContext.Owner.HasValue = False Then
                                AddContextMenuEntry(CType(ContextMenu, DXSubMenuItem), Localizer.Localize("CreateReportFromDesign"), "CreateReportFromDesign", BitmapManager.GetImage(ControlTypes.Reporting))
                            End If
                            AddContextMenuEntry(CType(ContextMenu, DXSubMenuItem), Localizer.Localize("Show"), "SHOW", BitmapManager.GetImage(ControlTypes.Reporting, IconManager.ControlState.GREENyellow))
                        End If
                    End If

                    ' Add and Copy are offered to anyone who may edit designs. MakeGeneral appears
                    ' only when the design has an owner, since it exists to clear that owner.
                    If AdminAPI.LoggedinAdministrator.IsRootAdmin Or AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.ReportDesign) = Permission.Full Then
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Add"), "ADD", True, SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.ADD))
                        AddContextMenuEntry(CType(ContextMenu, DXSubMenuItem), Localizer.Localize("Copy"), "COPY", SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.Copy))
                        If ReportDesignFiredContext.Owner.HasValue Then
                            AddContextMenuEntry(CType(ContextMenu, DXSubMenuItem), Localizer.Localize("MakeGeneral"), "MAKEGENERAL", SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.Copy))
                        End If
                    End If


                End If
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "ListView RowEvents"
    ''' <summary>
    ''' Only a left double click opens a design, and the design is looked up before marshalling so
    ''' the row handle is resolved at click time.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_RowClicked(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)
        Try
            If e.Clicks = 2 And
               e.Button = System.Windows.Forms.MouseButtons.Left Then

                Dim dataSourceRowIndex = ListViewControl.GetDataSourceRowIndex(e.RowHandle)
                Dim ReportDesign = AdminAPI.ReportDesigns.Item(dataSourceRowIndex)

                SnapIn.BeginInvokeIfRequired(
                    Sub()
                        ' Root or full permission opens the designer for editing, and Read
                        ' permission opens it read-only. Any other permission level does nothing.
                        If AdminAPI.LoggedinAdministrator.IsRootAdmin OrElse AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.ReportDesign) = VellaTo.Permissions.Base.Permission.Full Then
                            showDesigner(ReportDesign, VellaTo.Permissions.Base.Permission.Full)
                        ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.ReportDesign) = VellaTo.Permissions.Base.Permission.Read Then
                            showDesigner(ReportDesign, VellaTo.Permissions.Base.Permission.Read)
                        End If

                    End Sub)

            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub
#End Region

#Region "Snapin Events"
    Protected Friend Overrides Sub On_Initialize(ByVal status As AsyncStatus)

    End Sub

    ''' <summary>
    ''' The DataSource check makes binding and subscription happen only once, even though the view
    ''' can be shown many times. Without it, each change event would be handled several times.
    ''' </summary>
    Protected Friend Overrides Sub On_Show()
        If ListViewControl.DataSource Is Nothing Then
            ListViewControl.DataSource = AdminAPI.ReportDesigns
            ' Reset, add and remove change the row count, so they repaint the whole grid. A value
            ' change repaints only its own row, through Refresh.
            AddHandler AdminAPI.ReportDesigns.Reset, AddressOf CountChanged
            AddHandler AdminAPI.ReportDesigns.ValueAdded, AddressOf CountChanged
            AddHandler AdminAPI.ReportDesigns.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.ReportDesigns.ValueRemoved, AddressOf CountChanged
        End If
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.ReportDesigns.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.ReportDesigns.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.ReportDesigns.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.ReportDesigns.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            MyBase.OnShutdown(status)
        End Try
    End Sub
    ''' <summary>
    ''' Finds the changed design's position in the collection, turns that list index into a grid row
    ''' handle, and repaints just that row. Then it signals UIRefreshWaiter. A design that is no
    ''' longer in the collection is ignored.
    ''' </summary>
    Private Sub Refresh(sender As Object, e As ValueEventArgs(Of Struct_ReportDesign))
        If AdminAPI.ReportDesigns.Contains(e.Value) Then
            ListViewControl.RepaintRow(ListViewControl.GetRowHandle(AdminAPI.ReportDesigns.IndexOf(e.Value)))
            UIRefreshWaiter.Set()
        End If
    End Sub
    ''' <summary>
    ''' Repaints every row, because after an add, remove or reset the grid must show a different set
    ''' of rows.
    ''' </summary>
    Private Sub CountChanged(ByVal sender As Object, ByVal e As EventArgs)
        ListViewControl.RepaintAll()
    End Sub

    Protected Friend Overrides Sub OnConnected()
    End Sub

    Protected Friend Overrides Sub OnConnectionLost()
        ' Empties the shared collection when the connection drops, so the list shows no designs.
        AdminAPI.ReportDesigns.Clear()
    End Sub

    Protected Friend Overrides Sub SetHeadLine()

    End Sub

    Public Sub New()
        MyBase.New()
        ' Limits the fields this view works with to the three columns the grid displays.
        SupportedFields = New String() {"Name", "Description", "Owner"}
    End Sub

    Protected Friend Overrides Sub OnDataRefresh()
    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(sender As Object, e As EventArgs)

    End Sub

#Region "Context Menu"
    Private WithEvents Menu_New As New DevExpress.XtraBars.BarStaticItem
    ''' <summary>
    ''' Adds the New item to the view's popup menu only for root administrators or those with full
    ''' ReportDesign permission.
    ''' </summary>
    Protected Friend Overrides Sub PopupMenu_BeforePopup(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If AdminAPI.LoggedinAdministrator.IsRootAdmin OrElse AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.ReportDesign) = Permissions.Base.Permission.Full Then
            Menu_New.Caption = Localizer.Localize("Add")
            Menu_New.Name = Localizer.Localize("Add")
            Menu_New.Glyph = SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.ADD)
            AddContextMenuItem(Me.Menu_New)
        End If
    End Sub
    ''' <summary>
    ''' Also reached from the ADD context entry in executeMenuClick. The permission is checked again
    ''' inside the marshalled call, and an empty design is passed so the designer starts blank.
    ''' </summary>
    Private Sub Menu_New_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_New.ItemClick
        Try
            SnapIn.BeginInvokeIfRequired(Sub()
                                             If AdminAPI.LoggedinAdministrator.IsRootAdmin OrElse AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.ReportDesign) = Permissions.Base.Permission.Full Then
                                                 showDesigner(New VellaTo.GeneralDefinitions.Struct_ReportDesign, VellaTo.Permissions.Base.Permission.Full)
                                             End If

                                         End Sub)
        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "Custom Filtering"
    ''' <summary>
    ''' The filter ignores the row itself, so every design is shown or every design is hidden. They
    ''' are shown only if the administrator's best ACD report permission or best campaign report
    ''' permission is Full.
    ''' </summary>
    Protected Friend Overrides Sub ListView_CustomRowFilter(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs)

        If (AdminAPI.LoggedinAdministrator.PermissionProfile.BestACDPermission(Permissions.Base.ACD_PermissionElement.Report) = Permissions.Base.Permission.Full Or
            AdminAPI.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(Permissions.Base.Campaign_PermissionElement.Report) = Permissions.Base.Permission.Full) Then
            e.Visible = True
        Else
            e.Visible = False
        End If
    End Sub
    Protected Friend Overrides Sub OnColumnFilterChanged()

    End Sub
#End Region

#End Region

#Region "Events"
    ''' <summary>
    ''' Rebuilds the selection from the currently selected rows instead of the last context menu. It
    ''' deletes only for root administrators, and each design still passes through the confirmation
    ''' dialog in executeMenuClick.
    ''' </summary>
    Private Sub ListViewSnapin_DelPressed(sender As Object, e As EventArgs) Handles Me.DelPressed
        Try
            Me.ContextMenu_SelectedReportDesigns.Clear()
            For Each rowHandle In GetSelectedRowHandles()
                Dim struct_ReportDesign = AdminAPI.ReportDesigns.Item(ListViewControl.GetDataSourceRowIndex(rowHandle))
                Me.ContextMenu_SelectedReportDesigns.Add(struct_ReportDesign)
            Next
            If AdminAPI.LoggedinAdministrator.IsRootAdmin Then
                executeMenuClick("DELETE")
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub
#End Region

End Class
