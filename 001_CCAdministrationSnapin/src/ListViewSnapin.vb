' Provides an abstract MMC form view that hosts a grid-based list control, forwards the control's
' events to hooks that derived views must implement, and manages the view's lifecycle.
' Initialization starts a background refresh loop, takes the AdminAPI from the view description
' tag, runs the subclass setup and configures the control. Showing the view applies default column
' visibility, restores the saved layout and wakes the loop; hiding it stops updates and saves the
' layout under the same registry key. The loop keeps calling OnDataRefresh and throttled
' SetHeadLine until OnShutdown sets the ShutDown flag. The context-menu helpers build menu items
' whose clicks all pass through one internal handler.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Menu
Imports CCAdministrationShared.SharedFunctions
Imports System.Drawing
Imports DevExpress.Utils.Menu
Imports wellevex
Imports DevExpress.XtraBars
Imports VellaTo
Imports System.Threading
Imports wellevex.Client
Imports Microsoft.ManagementConsole

''' <summary>
''' Every hook marked MustOverride with a Handles clause is bound to the list control's event
''' through this class's WithEvents field, so derived implementations receive those events without
''' wiring them up.
''' </summary>
Public MustInherit Class ListViewSnapin
    Inherits FormView
    Implements IDisposable


    ''' <summary>
    ''' Only its items are cleared on hide, and it is disposed in Dispose; this class never assigns
    ''' it, so it stays Nothing unless a derived view sets it.
    ''' </summary>
    Friend WithEvents ContextMenu As GridViewMenu

    ''' <summary>
    ''' Assigned in OnInitialize from ViewDescriptionTag; because it is WithEvents, the disconnect
    ''' and culture-change handlers below attach as soon as it is set.
    ''' </summary>
    Protected Friend WithEvents AdminAPI As wellevex.AdminAPI

    ''' <summary>
    ''' Obtained by casting the view's hosted Control; its UpdatingEnabled flag doubles as this
    ''' view's visibility state (see IsVisible).
    ''' </summary>
    Protected Friend WithEvents ListViewControl As ListViewControl

    ''' <summary>
    ''' Copied to the control in OnInitialize right after On_Initialize, so a derived view must fill
    ''' it inside On_Initialize for it to take effect.
    ''' </summary>
    Protected Friend Property SupportedFields As String()
    ''' <summary>
    ''' Columns whose field name is not in this array are hidden on show, except the IMAGE column;
    ''' Nothing leaves every column as it is. The Contains test is case-sensitive.
    ''' </summary>
    Protected Friend Property DefaultFields As String()

    Public Event EscPressed As EventHandler
    Public Event DelPressed As EventHandler
    Protected Friend MustOverride Sub On_Initialize(ByVal status As AsyncStatus)
    Protected Friend MustOverride Sub On_Show()

    Protected Friend MustOverride Sub ListViewControl_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs) Handles ListViewControl.RowPopupMenuShowing
    Protected Friend MustOverride Sub GridView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles ListViewControl.CustomeDrawCell
    Protected Friend MustOverride Sub ListView_CustomRowFilter(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs) Handles ListViewControl.CustomRowFilter
    Protected Friend MustOverride Sub ContextMenuClicked(sender As Object, e As EventArgs)
    Protected Friend MustOverride Sub ListViewControl_RowClicked(sender As Object, e As RowClickEventArgs) Handles ListViewControl.RowClicked
    Protected Friend MustOverride Sub SetHeadLine()
    Protected Friend MustOverride Sub OnDataRefresh()

    Protected Friend MustOverride Sub OnConnectionLost()
    Protected Friend MustOverride Sub OnConnected()

    Protected Friend MustOverride Sub OnColumnFilterChanged()
    Protected Friend MustOverride Sub PopupMenu_BeforePopup(sender As Object, e As CancelEventArgs)
    Protected Friend MustOverride Sub ListViewMenu_BeforePopup(sender As Object, e As CancelEventArgs)
    Protected Friend MustOverride Sub ListViewPopupMenu_Popup(sender As Object, e As EventArgs)

    Private Sub ListViewControl_ColumnFilterChanged(sender As Object, e As EventArgs) Handles ListViewControl.ColumnFilterChanged
        OnColumnFilterChanged()
    End Sub

    ''' <summary>
    ''' Any failure to launch the help location is logged and swallowed, so a help request never
    ''' throws out of the control.
    ''' </summary>
    Private Sub ListViewControl_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles ListViewControl.HelpRequested

        Try
            Process.Start(AdminAPI.GetHelpLocation)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Set once by OnShutdown; the refresh loop reads it to skip SetHeadLine and to end after its
    ''' current pass.
    ''' </summary>
    Dim ShutDown As Boolean = False

    ''' <summary>
    ''' The flag is set before the base shutdown runs, so the loop stops calling SetHeadLine from
    ''' this point on.
    ''' </summary>
    Protected Overrides Sub OnShutdown(status As Microsoft.ManagementConsole.SyncStatus)
        Try
            ShutDown = True

            MyBase.OnShutdown(status)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The refresh loop starts before AdminAPI and ListViewControl are assigned, so the first
    ''' OnDataRefresh calls can see them as Nothing; such exceptions are caught and logged inside
    ''' the loop. The base OnInitialize runs in Finally even if setup fails.
    ''' </summary>
    Protected Overrides Sub OnInitialize(ByVal status As AsyncStatus)



        Try

            ' The loop occupies a thread-pool thread for the whole life of the view, until
            ' ShutDown is set.
            Task.Factory.StartNew(Sub()
                                      Try
                                          UIRefresh()
                                      Catch ex As Exception
                                          GeneralTrace.Trace.Error(ex)
                                      End Try

                                  End Sub)


            ' If the tag is not an AdminAPI, the cast throws and every remaining setup step below
            ' is skipped, leaving ListViewControl as Nothing.
            Me.AdminAPI = CType(ViewDescriptionTag, wellevex.AdminAPI)
            On_Initialize(status)
            ' Keyed by the concrete type name, so each derived view gets its own registry entry.
            SetRegistryPath(Me.GetType.Name, Microsoft.Win32.RegistryValueKind.String)
            Me.ListViewControl = CType(Me.Control, ListViewControl)
            Me.ListViewControl.SupportedFields = Me.SupportedFields
            Me.ListViewControl.Dock = DockStyle.Fill
            Me.ListViewControl.ClearSelection()

            Me.ListViewControl.PopupMenu.MenuAppearance.AppearanceMenu.Hovered.BackColor = Color.AliceBlue
            Me.ListViewControl.PopupMenu.MenuAppearance.AppearanceMenu.Normal.BackColor = Color.White
        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            MyBase.OnInitialize(status)
        End Try

    End Sub


    ''' <summary>
    ''' On_Show runs first, so any columns the subclass creates there are included in the
    ''' default-visibility pass.
    ''' </summary>
    Protected Overrides Sub OnShow()
        Try
            On_Show()

            Try
                For Each Column As GridColumn In Me.ListViewControl.Columns
                    ' Example: DefaultFields = {"Name", "Status"} with columns Name, Size and
                    ' Image leaves Name and Image visible and hides Size. Image is kept however
                    ' its field name is cased. Columns are only ever hidden here, never shown
                    ' again.
                    If Me.DefaultFields IsNot Nothing AndAlso Not Me.DefaultFields.Contains(Column.FieldName) AndAlso Not Column.FieldName.ToUpper = "IMAGE" Then
                        Column.Visible = False
                    End If
                Next

            Catch ex As Exception
                GeneralTrace.Trace.Error(ex)
            End Try

            ' From here IsVisible reports True until OnHide turns updating off again.
            Me.ListViewControl.UpdatingEnabled = True

            ' Wakes the refresh loop at once, so the data refreshes on show without waiting for
            ' the one-second timeout.
            UIRefreshWaiter.Set()

            ' The layout key combines server name and view type, so each server keeps its own
            ' layout per view. It is restored after the default-visibility pass, so a saved layout
            ' overrides DefaultFields.
            Me.ListViewControl.RestoreLayoutFromRegistry(RegManager.Path(AdminAPI.ServerName & "\" & Me.GetType.Name))

        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            MyBase.OnShow()
        End Try


    End Sub
    ''' <summary>
    ''' Mirrors OnShow: the popup is closed and updating is disabled before the layout is saved to
    ''' the same server and type key that OnShow reads.
    ''' </summary>
    Protected Overrides Sub OnHide()

        Try
            Me.ListViewControl.PopupMenu.HidePopup()
            Me.ListViewControl.UpdatingEnabled = False
            If Not Me.ContextMenu Is Nothing Then
                Me.ContextMenu.Items.Clear()
            End If
            Me.ListViewControl.SaveLayoutToRegistry(RegManager.Path(AdminAPI.ServerName & "\" & Me.GetType.Name))
        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            MyBase.OnHide()
        End Try
    End Sub

    ''' <summary>
    ''' Stores per-user layout data under HKEY_CURRENT_USER.
    ''' </summary>
    Dim RegManager As New RegistryManager(Microsoft.Win32.Registry.CurrentUser, RegistryPath.UserExtendedSetting)

    ''' <summary>
    ''' AutoResetEvent: each Set releases one wait and then resets itself, so several Sets before
    ''' the loop waits count as one wake-up.
    ''' </summary>
    Public UIRefreshWaiter As New AutoResetEvent(False)
    Dim LastUIUpdate As Date = ServerTime.Now

    ''' <summary>
    ''' OnDataRefresh runs on every pass, about once a second or on each Set, whether or not the
    ''' view is visible; derived views can check IsVisible to skip work.
    ''' </summary>
    Private Sub UIRefresh()

        Do
            Try

                UIRefreshWaiter.WaitOne(1000)
                OnDataRefresh()

                ' Throttles the headline. Example: if the last update was at 10.0 s and a Set
                ' wakes the loop at 10.4 s, data refreshes but the headline does not; a pass at
                ' 11.2 s updates it.
                If (ServerTime.Now - LastUIUpdate).TotalSeconds > 1 Then
                    If Not ShutDown Then
                        SetHeadLine()
                    End If
                    ' Advanced even when shutdown suppresses SetHeadLine, so the throttle timing
                    ' holds either way.
                    LastUIUpdate = ServerTime.Now

                End If
            Catch ex As Exception

                ' Errors are logged and the loop continues, so one failed refresh does not stop
                ' later ones.
                AdminTrace.Error(ex)
            End Try

        Loop Until ShutDown

    End Sub

    Protected Friend Sub AddContextMenuEntry(ByVal ContextMenu As GridViewMenu, ByVal Caption As String, ByVal TAG As Object)
        AddContextMenuEntry(ContextMenu, Caption, TAG, False)
    End Sub

    ''' <summary>
    ''' An empty caption or a Nothing tag silently adds no item. Both conditions are always
    ''' evaluated because Or does not short-circuit.
    ''' </summary>
    Protected Friend Sub AddContextMenuEntry(ByVal ContextMenu As GridViewMenu, ByVal Caption As String, ByVal TAG As Object, ByVal Ruler As Boolean, ByVal Image As Bitmap)
        Try
            If String.IsNullOrEmpty(Caption) Or TAG Is Nothing Then Exit Sub
            If TypeOf TAG Is String Then
                ' String tags are upper-cased, so ContextMenuClicked must compare against
                ' upper-case values; a tag of "delete" arrives as "DELETE".
                TAG = CStr(TAG).ToUpper
            End If
            Dim MenuItem As New DXMenuItem
            MenuItem.Caption = Caption
            MenuItem.Tag = TAG
            MenuItem.BeginGroup = Ruler
            MenuItem.Image = Image
            ' Every item routes its click through ContextMenuClicked_INT, which adds logging and
            ' clears the selection.
            AddHandler MenuItem.Click, AddressOf ContextMenuClicked_INT
            ContextMenu.Items.Add(MenuItem)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the grid-menu overload but adds to a submenu, for example one returned by
    ''' AddContextMenuGroup.
    ''' </summary>
    Protected Friend Sub AddContextMenuEntry(ByVal ContextMenu As DevExpress.Utils.Menu.DXSubMenuItem, ByVal Caption As String, ByVal TAG As Object, ByVal Ruler As Boolean, ByVal Image As Bitmap)
        Try
            If String.IsNullOrEmpty(Caption) Or TAG Is Nothing Then Exit Sub
            If TypeOf TAG Is String Then
                TAG = CStr(TAG).ToUpper
            End If
            Dim MenuItem As New DXMenuItem
            MenuItem.Caption = Caption
            MenuItem.Tag = TAG
            MenuItem.BeginGroup = Ruler
            MenuItem.Image = Image
            AddHandler MenuItem.Click, AddressOf ContextMenuClicked_INT
            ContextMenu.Items.Add(MenuItem)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Sub AddContextMenuEntry(ByVal ContextMenu As GridViewMenu, ByVal Caption As String, ByVal TAG As Object, ByVal Ruler As Boolean)
        AddContextMenuEntry(ContextMenu, Caption, TAG, Ruler, Nothing)
    End Sub

    Protected Friend Sub AddContextMenuEntry(ByVal MenuGroup As DXSubMenuItem, ByVal Caption As String, ByVal TAG As Object, ByVal Image As Bitmap)
        AddContextMenuEntry(MenuGroup, Caption, TAG, Image, True)
    End Sub
    ''' <summary>
    ''' Unlike the other submenu overload, this one sets Enabled and never starts a separator group.
    ''' If MenuGroup is Nothing, the failure is caught and logged, so no item is added.
    ''' </summary>
    Protected Friend Sub AddContextMenuEntry(ByVal MenuGroup As DXSubMenuItem, ByVal Caption As String, ByVal TAG As Object, ByVal Image As Bitmap, ByVal Enabled As Boolean)
        Try
            If String.IsNullOrEmpty(Caption) Or TAG Is Nothing Then Exit Sub
            If TypeOf TAG Is String Then
                TAG = CStr(TAG).ToUpper
            End If
            Dim MenuItem As New DXMenuItem
            MenuItem.Caption = Caption
            MenuItem.Tag = TAG
            MenuItem.Image = Image
            MenuItem.Enabled = Enabled
            AddHandler MenuItem.Click, AddressOf ContextMenuClicked_INT
            MenuGroup.Items.Add(MenuItem)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Sub AddContextMenuEntry(ByVal MenuGroup As DXSubMenuItem, ByVal Caption As String, ByVal TAG As Object)
        AddContextMenuEntry(MenuGroup, Caption, TAG, Nothing)
    End Sub

    ''' <summary>
    ''' The group always starts a separator. It returns Nothing if adding fails, which the submenu
    ''' overloads above then log instead of throwing.
    ''' </summary>
    Protected Friend Function AddContextMenuGroup(ByVal ContextMenu As GridViewMenu, ByVal Caption As String, ByVal Image As Bitmap) As DevExpress.Utils.Menu.DXSubMenuItem
        Try
            Dim NewItem = New DevExpress.Utils.Menu.DXSubMenuItem
            NewItem.Caption = Caption
            NewItem.BeginGroup = True
            NewItem.Image = Image
            ContextMenu.Items.Add(NewItem)
            Return NewItem
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    Protected Friend Function AddContextMenuGroup(ByVal ContextMenu As GridViewMenu, ByVal Caption As String) As DevExpress.Utils.Menu.DXSubMenuItem
        Return AddContextMenuGroup(ContextMenu, Caption, Nothing)
    End Function


    ''' <summary>
    ''' The selection is cleared in Finally, so it is reset after every menu click even when the
    ''' derived handler throws.
    ''' </summary>
    Private Sub ContextMenuClicked_INT(sender As Object, e As EventArgs)
        Try

            ContextMenuClicked(sender, e)

        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            Me.ListViewControl.ClearSelection()
        End Try
    End Sub
    ''' <summary>
    ''' Exceptions from the derived handler are logged so they do not escape into the menu's event
    ''' code.
    ''' </summary>
    Private Sub ListViewControl_ListViewMenu_BeforePopup(sender As Object, e As CancelEventArgs) Handles ListViewControl.ListViewMenu_BeforePopup
        Try
            ListViewMenu_BeforePopup(sender, e)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    Private Sub ListViewControl_ListViewPopupMenu_Popup(sender As Object, e As EventArgs) Handles ListViewControl.ListViewPopupMenu_Popup
        Try
            ListViewPopupMenu_Popup(sender, e)

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards to PopupMenu_BeforePopup, not ListViewMenu_BeforePopup; the two BeforePopup events
    ''' reach different hooks.
    ''' </summary>
    Private Sub ListViewControl_ListViewPopupMenu_BeforePopup(sender As Object, e As CancelEventArgs) Handles ListViewControl.ListViewPopupMenu_BeforePopup
        Try
            PopupMenu_BeforePopup(sender, e)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Sub AddContextMenuItem(ByVal Item As BarItem)
        Try
            AddContextMenuItem(Item, False)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' For bar items on the control's PopupMenu rather than the grid menu; clicks are not routed
    ''' through ContextMenuClicked.
    ''' </summary>
    Protected Friend Sub AddContextMenuItem(ByVal Item As BarItem, Ruler As Boolean)
        Try
            If Ruler Then
                ' AddItem returns the item's link, and the separator is set on that link, not on
                ' the item itself.
                Me.ListViewControl.PopupMenu.AddItem(Item).BeginGroup = True
            Else
                Me.ListViewControl.PopupMenu.AddItem(Item)
            End If
            ' Closes the popup after any click on the item, because bar items do not go through
            ' ContextMenuClicked_INT.
            AddHandler Item.ItemClick, AddressOf HideMenu
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub HideMenu(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        Try
            Me.ListViewControl.PopupMenu.HidePopup()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    Private Sub AdminAPI_AdministratorLoggedOn(sender As Object, e As AdministratorLogonEventArgs) Handles AdminAPI.AdministratorLoggedOn
    End Sub

    Private Sub AdminAPI_Connected(sender As Object, e As EventArgs) Handles AdminAPI.Connected
    End Sub

    ''' <summary>
    ''' A lost server connection is passed to the derived view through OnConnectionLost.
    ''' </summary>
    Private Sub AdminAPI_Disconnected(sender As Object, e As DisconnectEventArgs) Handles AdminAPI.Disconnected
        OnConnectionLost()
    End Sub

    ''' <summary>
    ''' False before initialization and after disposal, when ListViewControl is Nothing.
    ''' </summary>
    Protected Friend ReadOnly Property IsVisible As Boolean
        Get
            If Not Me.ListViewControl Is Nothing Then
                Return Me.ListViewControl.UpdatingEnabled
            End If
            Return False
        End Get
    End Property


    Private Sub Server_OnLoggedinAdminCultureChanged(sender As Object, e As AdministratorCultureEventArgs) Handles AdminAPI.AdministratorCultureChanged
        Try
            TranslateColumnHeaders()

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try


    End Sub


    ''' <summary>
    ''' The caption updates are marshalled onto the snap-in's thread with BeginInvokeIfRequired,
    ''' because the culture-change event may be raised on another thread.
    ''' </summary>
    Private Sub TranslateColumnHeaders()

        Try
            SnapInExtensions.BeginInvokeIfRequired(MyBase.SnapIn, New System.Action(Sub()
                                                                                 Try
                                                                                     For Each col As GridColumn In Me.ListViewControl.Columns
                                                                                         If Not col Is Nothing Then

                                                                                             ' IMAGE and TRANSFER columns get a blank caption;
                                                                                             ' every other header is localized from its field
                                                                                             ' name.
                                                                                             If Not col.FieldName.ToUpper = "IMAGE" AndAlso Not col.FieldName.ToUpper = "TRANSFER" Then
                                                                                                 col.Caption = Localization.Localizer.Localize(col.FieldName)
                                                                                             Else
                                                                                                 col.Caption = " "
                                                                                             End If

                                                                                         End If

                                                                                     Next
                                                                                 Catch ex As Exception
                                                                                     GeneralTrace.Trace.Error(ex)
                                                                                 End Try

                                                                             End Sub))
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Both row-handle accessors throw if called before initialization or after disposal, when
    ''' ListViewControl is Nothing.
    ''' </summary>
    Public Function GetRowHandles() As List(Of Integer)
        Return Me.ListViewControl.GetVisibleRowHandles
    End Function
    Public Function GetSelectedRowHandles() As List(Of Integer)
        Return Me.ListViewControl.GetSelectedRowHandles
    End Function


    Sub New()
        Dim form As New System.Windows.Forms.Form()
        form.Hide()
    End Sub

    Dim _disposed As Boolean = False

    ''' <summary>
    ''' Repeat calls do nothing once _disposed is set. Fields are set to Nothing, so IsVisible
    ''' returns False afterwards, and any exception here is swallowed.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Try
            If Not _disposed Then
                If disposing Then

                    If Not ContextMenu Is Nothing Then
                        ContextMenu.Dispose()
                        ContextMenu = Nothing
                    End If

                    If Not Me.ListViewControl Is Nothing Then
                        Me.ListViewControl.Dispose()
                        Me.ListViewControl = Nothing
                    End If

                    If Not Me.RegManager Is Nothing Then
                        RegManager.Dispose()
                        RegManager = Nothing
                    End If

                    If Not Me.UIRefreshWaiter Is Nothing Then
                        UIRefreshWaiter.Dispose()
                        UIRefreshWaiter = Nothing
                    End If

                End If
                _disposed = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Dispose(True)
            GC.SuppressFinalize(Me)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only Escape and Delete are forwarded, as EscPressed and DelPressed with this view as sender;
    ''' other keys are ignored.
    ''' </summary>
    Private Sub ListViewControl_OnKeyPressed(sender As Object, e As KeyEventArgs) Handles ListViewControl.OnKeyPressed


        If e.KeyCode = Keys.Escape Then
            RaiseEvent EscPressed(Me, New EventArgs())
        ElseIf e.KeyCode = Keys.Delete Then
            RaiseEvent DelPressed(Me, New EventArgs())
        End If

    End Sub


End Class
