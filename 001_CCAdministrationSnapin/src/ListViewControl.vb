' Wraps a DevExpress grid view as a user control that shows a bound list, turns cell and group-row
' values into localized text by column field name, and passes the grid's events on through its own
' events. Setting DataSource binds the grid, and the grid's DataSourceChanged handler hides every
' column, then shows, captions and orders only those named in SupportedFields. It then raises the
' control's own DataSourceChanged, which rebuilds the list of TimeSpan columns. A background
' thread started in the constructor runs Updater, which calls RefreshData at least once a second,
' or sooner when RepaintRow, RepaintAll or UpdatingEnabled signal UpdateEvent, but only while
' UpdatingEnabled is True. Context menus depend on the ShowMainContextMenu flag, which
' PopupMenuShowing sets and the PopupMenu's BeforePopup handler later reads.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraBars
Imports System.ComponentModel
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports VellaTo.SwyxWareRelated
Imports wellevex.Localization
Imports wellevex.Client.GeneralDefinitions


Public Class ListViewControl
#Region " Custom Events "
    Public Delegate Sub CustomeDrawCellEventHandler(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
    ''' <summary>
    ''' Raised from ListView_CustomDrawCell after the localized DisplayText is set, so subscribers
    ''' can still change the text or drawing of a cell.
    ''' </summary>
    Public Event CustomeDrawCell As CustomeDrawCellEventHandler

    Public Delegate Sub CustomRowFilterEventHandler(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs)
    ''' <summary>
    ''' Forwarded from the view's CustomRowFilter; an exception in a subscriber is logged and not
    ''' passed back to the grid.
    ''' </summary>
    Public Event CustomRowFilter As CustomRowFilterEventHandler

    Public Delegate Sub CustomUnboundColumnDataEventHandler(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs)
    ''' <summary>
    ''' Forwarded from the view, so the consumer supplies the values of unbound columns such as the
    ''' "Image" column added in the DataSource setter.
    ''' </summary>
    Public Event CustomUnboundColumnData As CustomUnboundColumnDataEventHandler

    Public Delegate Sub RowClickedEventHandler(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)
    Public Event RowClicked As RowClickedEventHandler

    Public Delegate Sub RowPopupMenuShowingEventHandler(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)
    ''' <summary>
    ''' Raised only when the right-click hit a data row, after PopupMenu's links were cleared, so
    ''' handlers start from an empty menu.
    ''' </summary>
    Public Event RowPopupMenuShowing As RowPopupMenuShowingEventHandler

    Public Delegate Sub DataSourceChangedEventHandler(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Raised at the end of ListView_DataSourceChanged, after all columns are configured; this
    ''' control also handles it to rebuild TimeSpanColumns.
    ''' </summary>
    Public Event DataSourceChanged As DataSourceChangedEventHandler

    Public Delegate Sub ListViewMenu_BeforePopupEventHandler(sender As Object, e As CancelEventArgs)
    Public Event ListViewMenu_BeforePopup As ListViewMenu_BeforePopupEventHandler

    Public Delegate Sub ListViewPopupMenu_PopupEventHandler(sender As Object, e As EventArgs)
    Public Event ListViewPopupMenu_Popup As ListViewPopupMenu_PopupEventHandler

    Public Delegate Sub ListViewPopupMenu_BeforePopupEventHandler(sender As Object, e As CancelEventArgs)
    ''' <summary>
    ''' Raised from ControlPopupMenu_BeforePopup only while ShowMainContextMenu is True, after the
    ''' menu's links have been cleared.
    ''' </summary>
    Public Event ListViewPopupMenu_BeforePopup As ListViewPopupMenu_BeforePopupEventHandler

    Public Event ColumnFilterChanged As EventHandler
    ''' <summary>
    ''' Raised for both KeyDown and KeyUp of the control and of the view, so one key press reaches
    ''' subscribers more than once.
    ''' </summary>
    Public Event OnKeyPressed As EventHandler(Of KeyEventArgs)
#End Region

#Region " Properties "
    ''' <summary>
    ''' Ordered field names of the columns to show; the position of a name sets its column's
    ''' VisibleIndex. If it is Nothing or empty when the grid's data source changes, it is filled
    ''' with the field names of every current column.
    ''' </summary>
    Public Property SupportedFields() As String()
    ''' <summary>
    ''' Emptied and refilled with every column whose ColumnType is TimeSpan, each time this control
    ''' raises DataSourceChanged.
    ''' </summary>
    Private TimeSpanColumns As New List(Of GridColumn)

    Public Property DataSource As Object
        Get
            Return ListViewGrid.DataSource
        End Get
        Set(ByVal value As Object)
            ' Assigning the grid's data source makes the view raise DataSourceChanged, which
            ' ListView_DataSourceChanged handles to hide and configure the columns.
            ListViewGrid.DataSource = value

            ' Either collection type of DisplayAgent counts as an agent list; any other source,
            ' including Nothing, clears the flag.
            If TypeOf value Is KeyedCollection(Of DisplayAgent) Then
                IsAgentList = True
            ElseIf TypeOf value Is KeyedList(Of DisplayAgent) Then
                IsAgentList = True
            Else
                IsAgentList = False
            End If

            ' The check adds the Image column only once per control, so rebinding does not create
            ' duplicates. Its object values come from the CustomUnboundColumnData event.
            If Me.ListView.Columns.ColumnByFieldName("Image") Is Nothing Then
            With Me.ListView.Columns.AddField("Image")
                ' Places the icon column first when it is created. On a later rebind,
                ' ListView_DataSourceChanged hides it like any other column unless "Image" is
                ' listed in SupportedFields.
                .VisibleIndex = 0
                .UnboundType = DevExpress.Data.UnboundColumnType.[Object]
                .DisplayFormat.FormatType = DevExpress.Utils.FormatType.None
                .ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                ' A single space keeps the header blank, and CustomDrawCell also blanks the cell
                ' text, so only the picture shows.
                .Caption = " "

                ' behaviour
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.AllowFocus = False
                .OptionsColumn.AllowSize = False
                .OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
                .OptionsColumn.AllowIncrementalSearch = True
                .OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
                .OptionsColumn.AllowMove = False
                .OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
                .OptionsColumn.AllowShowHide = False

                ' appearance
                .OptionsColumn.FixedWidth = True
                ' Fixed at 20 pixels and not resizable, which is room for one small icon.
                .Width = 20
                .OptionsColumn.ShowInCustomizationForm = True
                .ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowOnlyInEditor

            End With
            End If
        End Set
    End Property

    Friend ReadOnly Property RepositoryItems As DevExpress.XtraEditors.Repository.RepositoryItemCollection
        Get
            Return Me.ListViewGrid.RepositoryItems
        End Get
    End Property
#End Region

#Region " Functions / Methods "
    ''' <summary>
    ''' Row handles follow the view's sorting, grouping and filtering; this maps one back to its
    ''' position in the bound list.
    ''' </summary>
    Friend Function GetDataSourceRowIndex(ByVal rowHandle As Integer) As Integer
        Return Me.ListView.GetDataSourceRowIndex(rowHandle)
    End Function

    Friend Function GetSelectedRows() As Integer()
        Return Me.ListView.GetSelectedRows()
    End Function

    Friend Function CalcHitInfo(ByVal pt As Point) As GridHitInfo
        Return Me.ListView.CalcHitInfo(pt)
    End Function

    ''' <summary>
    ''' A negative index returns -1 directly, without asking the view.
    ''' </summary>
    Friend Function GetRowHandle(ByVal Index As Integer) As Integer
        If Index >= 0 Then
            Return Me.ListView.GetRowHandle(Index)
        Else
            Return -1
        End If
    End Function

    Friend Property ActiveFilterEnabled() As Boolean
        Get
            Return Me.ListView.ActiveFilterEnabled
        End Get
        Set(ByVal value As Boolean)
            Me.ListView.ActiveFilterEnabled = value
        End Set
    End Property

    Friend Property ActiveFilterString() As String
        Get
            Return Me.ListView.ActiveFilterString
        End Get
        Set(ByVal value As String)
            Me.ListView.ActiveFilterString = value
        End Set
    End Property

    Friend Sub RestoreLayoutFromRegistry(ByVal Path As String)
        Me.ListView.RestoreLayoutFromRegistry(Path)
    End Sub

    Friend Sub SaveLayoutToRegistry(ByVal Path As String)
        Me.ListView.SaveLayoutToRegistry(Path)
    End Sub

    ''' <summary>
    ''' A failure is logged and not rethrown, so callers get no signal that the row was not
    ''' selected.
    ''' </summary>
    Friend Sub SelectRow(ByVal rowHandle As Int32)
        Try
            Me.ListView.SelectRow(rowHandle)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' AutoResetEvent wakes the Updater thread. Several Set calls made before the thread waits
    ''' again fold into one refresh, so a burst of RepaintRow calls costs one RefreshData.
    ''' </summary>
    Private UpdateEvent As New Threading.AutoResetEvent(False)

    ''' <summary>
    ''' Index only decides whether to signal; the refresh that follows covers the whole view, not
    ''' just one row. A negative index, or UpdatingEnabled being False, does nothing.
    ''' </summary>
    Public Sub RepaintRow(ByVal Index As Integer)

        Try

            If Me.UpdatingEnabled And (Index >= 0) Then
                UpdateEvent.Set()
            End If

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try

    End Sub

    Public Sub RepaintAll()
        If Me.UpdatingEnabled = True Then UpdateEvent.Set()
    End Sub

    ''' <summary>
    ''' Runs on its own background thread and leaves the loop once the control is disposed. Each pass waits for UpdateEvent or for
    ''' 1000 ms, whichever comes first, so the view refreshes at least once a second while
    ''' UpdatingEnabled is True. The inner Try stops one failed pass from ending the loop.
    ''' </summary>
    Private Sub Updater()
        Try

            ' IsDisposed is checked once per pass, so the thread can take up to a second after
            ' disposal to leave the loop.
            Do While Not Me.IsDisposed

                Try
                    ' The return value is ignored, so a timeout and a signal are handled the same
                    ' way.
                    UpdateEvent.WaitOne(1000)
                    ' The lambda carries its own Try, so a RefreshData failure is logged wherever
                    ' the lambda runs, not only inside this loop's Try.
                    If Me.UpdatingEnabled Then Me.BeginInvokeIfRequired(Sub()
                                                                            Try
                                                                                Me.ListView.RefreshData()
                                                                            Catch ex As Exception
                                                                                GeneralTrace.Trace.Error(ex)
                                                                            End Try
                                                                        End Sub)
                Catch ex As Exception
                    GeneralTrace.Trace.Error(ex)
                End Try

            Loop

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts False, so the Updater thread does not refresh anything until a caller turns updating
    ''' on.
    ''' </summary>
    Private _UpdatingEnabled As Boolean = False
    Public Property UpdatingEnabled As Boolean
        Get
            Return _UpdatingEnabled
        End Get
        Set(value As Boolean)
            _UpdatingEnabled = value

            ' Turning updating on signals at once, so the first refresh comes without waiting for
            ' the one-second timeout; turning it off does not signal.
            If value Then UpdateEvent.Set()
        End Set
    End Property

    Public ReadOnly Property Columns As GridColumnCollection
        Get
            Return Me.ListView.Columns
        End Get
    End Property

    Friend Sub ClearSelection()
        Try
            Me.ListView.ClearSelection()
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region " Private Methods "


    Private Sub ListView_ColumnFilterChanged(sender As Object, e As EventArgs) Handles ListView.ColumnFilterChanged
        RaiseEvent ColumnFilterChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Chooses display text by value type first and then by upper-cased field name, so field
    ''' matching is case-insensitive except for the "Is" and "TimeSpan" tests in Case Else. A
    ''' Boolean value is localized in any column. A field outside every case keeps the grid's own
    ''' text. If a value cannot be cast to the expected enum, Date, Boolean or TimeSpan, the
    ''' exception is logged and CustomeDrawCell is not raised for that cell.
    ''' </summary>
    Public Sub ListView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles ListView.CustomDrawCell
        Try
            ' Localize labels if necessary
            If e.CellValue IsNot Nothing Then
                If e IsNot Nothing AndAlso e.CellValue IsNot Nothing Then
                    If TypeOf e.CellValue Is Boolean Then
                        e.DisplayText = Localizer.Localize(CType(e.CellValue, Boolean))
                    Else
                        ' Don't localize this columns
                        Select Case e.Column.FieldName.ToUpper
                            ' Blanked so that only the picture or a subscriber's custom drawing
                            ' appears in these cells.
                            Case "TRANSFER", "IMAGE"
                                e.DisplayText = String.Empty
                            Case "PhoneCallState".ToUpper, "EMailState".ToUpper, "FaxState".ToUpper, "WebChatState".ToUpper, "EffectiveState".ToUpper
                                e.DisplayText = Localizer.Localize(CType(e.CellValue, ChannelState))
                            Case "State".ToUpper
                                e.DisplayText = Localizer.Localize(CType(e.CellValue, ConversationState))
                            Case "ConversationType".ToUpper
                                e.DisplayText = Localizer.Localize(CType(e.CellValue, ConversationType))
                            Case "CTIState".ToUpper
                                e.DisplayText = Localizer.Localize(CType(e.CellValue, CTIState))
                            Case "IntrusionMode".ToUpper
                                e.DisplayText = Localizer.Localize(CType(e.CellValue, IntrusionMode))
                            Case "PBXLoginMode".ToUpper
                                e.DisplayText = Localizer.Localize(CType(e.CellValue, PBXLoginMode))
                            Case "LoginTime".ToUpper, "StartTime".ToUpper, "QueueTime".ToUpper
                                ' Dates in year 1000 or earlier show as empty; for example the
                                ' default Date, 1 January of year 1, gives a blank cell rather
                                ' than a localized date.
                                If CType(e.CellValue, Date).Year > 1000 Then
                                    e.DisplayText = Localizer.Localize(CType(e.CellValue, Date))
                                Else
                                    e.DisplayText = String.Empty
                                End If
                            Case Else
                                ' StartsWith is case-sensitive here, so "IsActive" matches but
                                ' "isActive" does not.
                                If e.Column.FieldName.StartsWith("Is") Then
                                    e.DisplayText = Localizer.Localize(CType(e.CellValue, Boolean))
                                ElseIf e.Column.FieldName.Contains("TimeSpan") Then
                                    e.DisplayText = Localizer.Localize(CType(e.CellValue, TimeSpan))
                                End If
                        End Select
                    End If
                End If

                ' Cells with a Nothing value get neither localization nor this event.
                RaiseEvent CustomeDrawCell(sender, e)
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites each group row's caption as column, localized value and child count, using the same
    ''' field-name rules as CustomDrawCell.
    ''' </summary>
    Private Sub ListView_CustomDrawGroupRow(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowObjectCustomDrawEventArgs) Handles ListView.CustomDrawGroupRow
        Try
            ' The number of child rows the view reports directly under this group row, shown as
            ' the Count in the caption.
            Dim childs As Integer = ListView.GetChildRowCount(e.RowHandle)
            Dim info As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridGroupRowInfo = e.Info
            If info IsNot Nothing AndAlso info.EditValue IsNot Nothing Then

                Dim editValue As String = String.Empty

                ' Don't localize this columns
                Select Case info.Column.FieldName.ToUpper
                    Case "TRANSFER", "IMAGE"
                        editValue = String.Empty
                    Case "PhoneCallState".ToUpper, "EMailState".ToUpper, "FaxState".ToUpper, "WebChatState".ToUpper, "EffectiveState".ToUpper
                        editValue = Localizer.Localize(CType(info.EditValue, ChannelState))
                    Case "State".ToUpper
                        editValue = Localizer.Localize(CType(info.EditValue, ConversationState))
                    Case "ConversationType".ToUpper
                        editValue = Localizer.Localize(CType(info.EditValue, ConversationType))
                    ' These Boolean fields are listed by name because, unlike CustomDrawCell, this
                    ' handler does not test the value's type first.
                    Case "Activity".ToUpper, "Login".ToUpper, "Wrapup".ToUpper, "MicrophoneMuted".ToUpper, "SuppressOutgoingNumber".ToUpper, "Active".ToUpper, "EffectiveIsSupervisor".ToUpper
                        editValue = Localizer.Localize(CType(info.EditValue, Boolean))
                    Case "CTIState".ToUpper
                        editValue = Localizer.Localize(CType(info.EditValue, CTIState))
                    Case "IntrusionMode".ToUpper
                        editValue = Localizer.Localize(CType(info.EditValue, IntrusionMode))
                    Case "PBXLoginMode".ToUpper
                        editValue = Localizer.Localize(CType(info.EditValue, PBXLoginMode))
                    Case "LoginTime".ToUpper, "StartTime".ToUpper, "QueueTime".ToUpper
                        If CType(info.EditValue, Date).Year > 1000 Then
                            editValue = Localizer.Localize(CType(info.EditValue, Date))
                        Else
                            editValue = String.Empty
                        End If
                    Case Else
                        If info.Column.FieldName.StartsWith("Is") Then
                            editValue = Localizer.Localize(CType(info.EditValue, Boolean))
                        ElseIf info.Column.FieldName.Contains("TimeSpan") Then
                            editValue = Localizer.Localize(CType(info.EditValue, TimeSpan))
                        Else
                            ' Any other value is converted with VB CType to String; a value that
                            ' cannot convert throws, and the exception is logged and the caption
                            ' is left unchanged.
                            editValue = CType(info.EditValue, String)
                        End If
                End Select

                ' Example: column "State" with 5 children gives "State: <localized state> (Count =
                ' 5)", where the word Count also comes from Localizer.
                info.GroupText = String.Format("{0}: {1} ({2} = {3})", info.Column.ToString(), editValue, Localizer.Localize("Count"), childs)
            Else
                ' The format skips index 1, so the String.Empty argument never appears; the result
                ' is, for example, "State (Count = 3)".
                info.GroupText = String.Format("{0} ({2} = {3})", info.Column.ToString(), String.Empty, Localizer.Localize("Count"), childs)
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub ListView_CustomRowFilter(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs) Handles ListView.CustomRowFilter
        Try
            RaiseEvent CustomRowFilter(sender, e)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub ListView_CustomUnboundColumnData(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles ListView.CustomUnboundColumnData
        Try
            RaiseEvent CustomUnboundColumnData(sender, e)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works in two passes. The first hides every column, removes it from the customization form
    ''' and, if SupportedFields is empty, records each field name in column order. The second
    ''' enables, captions and orders only the columns named in SupportedFields.
    ''' </summary>
    Private Sub ListView_DataSourceChanged(sender As Object, e As EventArgs) Handles ListView.DataSourceChanged
        Try
            With Me.ListView
                Dim create As Boolean = False
                If SupportedFields Is Nothing OrElse SupportedFields.Length = 0 Then
                    create = True
                    ' ReDim Preserve on a Nothing array allocates a new array sized to the column
                    ' count; with no columns it becomes an empty array, so the next rebind fills
                    ' it again.
                    ReDim Preserve SupportedFields(.Columns.Count - 1)
                End If

                Dim fieldCount As Integer = 0
                For Each column As GridColumn In .Columns
                    column.Visible = False
                    column.OptionsColumn.ShowInCustomizationForm = False

                    If create Then
                        SupportedFields(fieldCount) = column.FieldName
                        fieldCount += 1
                    End If
                Next

                Dim index As Integer = 0
                ' index advances even for names that match no column, so positions keep gaps; for
                ' example {"Name","Missing","State"} gives Name VisibleIndex 0 and State
                ' VisibleIndex 2.
                For Each fieldName As String In SupportedFields
                    Dim column As GridColumn = .Columns.ColumnByFieldName(fieldName)

                    If column IsNot Nothing Then
                        ' Localizer receives the raw field name as its key.
                        column.Caption = Localizer.Localize(column.FieldName)
                        column.OptionsColumn.AllowShowHide = True
                        column.OptionsColumn.AllowEdit = False
                        column.OptionsColumn.AllowFocus = False
                        column.OptionsColumn.ShowInCustomizationForm = True
                        column.OptionsFilter.AllowAutoFilter = True
                        column.OptionsFilter.AllowFilter = True
                        column.OptionsFilter.ImmediateUpdateAutoFilter = True
                        column.OptionsFilter.ImmediateUpdatePopupDateFilterOnCheck = DevExpress.Utils.DefaultBoolean.False
                        column.OptionsFilter.ImmediateUpdatePopupDateFilterOnDateChange = DevExpress.Utils.DefaultBoolean.True
                        column.OptionsFilter.AllowFilterModeChanging = DevExpress.Utils.DefaultBoolean.True
                        ' Filters compare against display text rather than the underlying values.
                        column.FilterMode = DevExpress.XtraGrid.ColumnFilterMode.DisplayText
                        column.VisibleIndex = index

                        ' Boolean columns get a text editor instead of the default check box, so
                        ' the localized text set in CustomDrawCell is shown.
                        If column.ColumnType Is GetType(Boolean) Then
                            column.ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
                        End If
                    End If

                    index += 1
                Next

                ' Raised only after both passes finish, so subscribers see the final visibility
                ' and order.
                RaiseEvent DataSourceChanged(sender, e)

            End With
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets ShowMainContextMenu, which ControlPopupMenu_BeforePopup reads when PopupMenu is about
    ''' to open. Group, header and filter panels clear the flag. A row hit clears the flag, empties
    ''' PopupMenu and lets consumers add row items. A column hit sets the flag and empties the menu.
    ''' Any other area sets the flag but keeps the current links.
    ''' </summary>
    Private Sub ListView_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles ListView.PopupMenuShowing
        Try
            If e.HitInfo.InGroupPanel Or e.HitInfo.InColumnPanel Or e.HitInfo.InFilterPanel Then
                ' You can call here e.GroupPanelMenu or e.HeaderPanelMenu
                ShowMainContextMenu = False
            ElseIf e.HitInfo.InRow Then
                ShowMainContextMenu = False
                'avoid the double click issue 
                PopupMenu.ClearLinks()
                RaiseEvent RowPopupMenuShowing(sender, e)

            ElseIf (e.HitInfo.InColumn) Then
                ShowMainContextMenu = True
                PopupMenu.ClearLinks()
            Else
                ShowMainContextMenu = True
            End If

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try

    End Sub

    Private Sub ListView_RowCellDefaultAlignment(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellAlignmentEventArgs) Handles ListView.RowCellDefaultAlignment
        Try
            ' Every cell is left-aligned, numbers and dates included.
            e.HorzAlignment = DevExpress.Utils.HorzAlignment.Near
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub ListView_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles ListView.RowClick
        Try
            RaiseEvent RowClicked(sender, e)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub ListView_ShowCustomizationForm(sender As Object, e As EventArgs) Handles ListView.ShowCustomizationForm
        Try
            ' Keeps the column chooser above other windows so it cannot disappear behind them.
            ListView.CustomizationForm.TopMost = True
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region " Helper Methods "

    ''' <summary>
    ''' Configures the view for row-based multi-selection and filtering, with no indicator or group
    ''' panel, then starts the refresh thread.
    ''' </summary>
    Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        With Me.ListView
            .OptionsCustomization.AllowFilter = True
            .OptionsView.ShowIndicator = False
            .OptionsView.ShowGroupPanel = False
            .OptionsView.EnableAppearanceEvenRow = True
            .OptionsView.EnableAppearanceOddRow = True
            .OptionsSelection.EnableAppearanceFocusedCell = False
            .OptionsSelection.EnableAppearanceFocusedRow = True
            .OptionsSelection.MultiSelect = True
            .OptionsSelection.MultiSelectMode = GridMultiSelectMode.RowSelect
            .OptionsCustomization.AllowGroup = True
            .OptionsDetail.EnableMasterViewMode = False
            .OptionsFilter.ShowAllTableValuesInCheckedFilterPopup = True
            .OptionsFilter.AllowFilterEditor = True
            .OptionsFilter.DefaultFilterEditorView = DevExpress.XtraEditors.FilterEditorViewMode.VisualAndText
        End With

        ' The outer Try logs any exception that escapes Updater's own handlers, so the thread does
        ' not end with an unhandled exception.
        Dim updaterThread As New Threading.Thread(Sub()
                                                      Try
                                                          Updater()
                                                      Catch ex As Exception
                                                          GeneralTrace.Trace.Error(ex)
                                                      End Try
                                                  End Sub)

        ' A background thread does not keep the process alive after the forms close.
        updaterThread.IsBackground = True
        updaterThread.Start()
    End Sub

    ''' <summary>
    ''' Runs when PopupMenu is about to open. It clears the links and asks consumers for menu items
    ''' only when PopupMenuShowing set ShowMainContextMenu; otherwise the menu opens with whatever
    ''' links it already has.
    ''' </summary>
    Private Sub ControlPopupMenu_BeforePopup(sender As Object, e As CancelEventArgs) Handles PopupMenu.BeforePopup
        Try
            If ShowMainContextMenu Then
                PopupMenu.ClearLinks()
                RaiseEvent ListViewPopupMenu_BeforePopup(sender, e)
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Written by ListView_PopupMenuShowing and read by ControlPopupMenu_BeforePopup, so it depends
    ''' on the grid's menu event coming before the PopupMenu's.
    ''' </summary>
    Private ShowMainContextMenu As Boolean = False
    ''' <summary>
    ''' Set by the DataSource setter from the type of the bound collection.
    ''' </summary>
    Private IsAgentList As Boolean = False

    Private _TransparentCellsEnabled As Boolean = False
    ''' <summary>
    ''' When True, the control and the even and odd row backgrounds become transparent. UseForeColor
    ''' is False, so the Transparent fore color is not applied and text keeps its normal color. When
    ''' False, the back color and both row appearances are reset.
    ''' </summary>
    Private Property TransparentCellsEnabled As Boolean
        Set(value As Boolean)
            _TransparentCellsEnabled = value
            If _TransparentCellsEnabled Then
                ' Set back color to transparent
                Me.BackColor = Color.Transparent
                ' Even row transparent 
                Me.ListView.Appearance.EvenRow.BackColor = Color.Transparent
                Me.ListView.Appearance.EvenRow.ForeColor = Color.Transparent
                Me.ListView.Appearance.EvenRow.BackColor2 = Color.Transparent
                Me.ListView.Appearance.EvenRow.Options.UseBackColor = True
                Me.ListView.Appearance.EvenRow.Options.UseForeColor = False
                ' Odd row transparent 
                Me.ListView.Appearance.OddRow.BackColor = Color.Transparent
                Me.ListView.Appearance.OddRow.ForeColor = Color.Transparent
                Me.ListView.Appearance.OddRow.BackColor2 = Color.Transparent
                Me.ListView.Appearance.OddRow.Options.UseBackColor = True
                Me.ListView.Appearance.OddRow.Options.UseForeColor = False
            Else
                Me.ResetBackColor()
                Me.ListView.Appearance.EvenRow.Reset()
                Me.ListView.Appearance.OddRow.Reset()
            End If
        End Set
        Get
            Return _TransparentCellsEnabled
        End Get
    End Property

    Private Sub ListViewControl_DataSourceChanged(sender As Object, e As EventArgs) Handles Me.DataSourceChanged
        Me.TimeSpanColumns.Clear()
        For Each column As GridColumn In Me.ListView.Columns
            If column.ColumnType Is GetType(TimeSpan) Then
                Me.TimeSpanColumns.Add(column)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Walks the rows in visible order and keeps the handles of those the view reports as fully or
    ''' partly on screen. If an error occurs, the handles collected so far are returned.
    ''' </summary>
    Protected Friend Function GetVisibleRowHandles() As List(Of Integer)
        Dim rowHandles As New List(Of Integer)
        Try
            For index As Integer = 0 To Me.ListView.RowCount - 1
                Dim rowHandle As Integer = Me.ListView.GetVisibleRowHandle(index)
                If Me.ListView.IsRowVisible(rowHandle) = RowVisibleState.Visible OrElse Me.ListView.IsRowVisible(rowHandle) = RowVisibleState.Partially Then
                    rowHandles.Add(rowHandle)
                End If
            Next
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try

        Return rowHandles
    End Function

    ''' <summary>
    ''' Returns an empty list if reading the selection fails.
    ''' </summary>
    Protected Friend Function GetSelectedRowHandles() As List(Of Integer)
        Dim rowHandles As New List(Of Integer)
        Try
            rowHandles.AddRange(Me.ListView.GetSelectedRows())
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try

        Return rowHandles
    End Function

#Region " Keyboard handling "

    ''' <summary>
    ''' One handler covers key down and key up for both the control and the view, so a single key
    ''' stroke raises OnKeyPressed more than once.
    ''' </summary>
    Private Sub ListViewControl_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp, Me.KeyDown, ListView.KeyUp, ListView.KeyDown
        RaiseEvent OnKeyPressed(sender, e)
    End Sub

#End Region

#End Region

End Class
