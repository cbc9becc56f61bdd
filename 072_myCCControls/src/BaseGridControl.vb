' A DevExpress grid base control that shows rows from an ExpressionTable, set up by derived
' classes, and refreshes them from a background thread. Setting API applies the grid options,
' builds the table, applies permission options and wakes the updater. Binding a data source
' narrows the columns to the supported fields and pins an image column first. Grid, size,
' visibility and server events set a full-update flag and signal an AutoResetEvent. The updater
' thread waits on it for up to one second, then runs a full or time-span refresh. Column filters
' are turned into a table row formula on a pool task.
Imports System.ComponentModel
Imports wellevex.Agent
Imports wellevex.MCCParser
Imports wellevex.Client
Imports VellaTo
Imports IconManager
Imports DevExpress.Utils
Imports wellevex.Localization

Public MustInherit Class BaseGridControl
    Implements IUITranslation

    ''' <summary>
    ''' Raised after the base formatting has set DisplayText, so handlers can override or extend the
    ''' localized text.
    ''' </summary>
    Public Event CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
    Public Event CustomRowFilter(ByVal sender As [Object], ByVal e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs)
    Public Event RowPopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)
    ''' <summary>
    ''' Raised at the end of the data-source handler, after the columns are set up and the updater
    ''' is signalled, even if setup threw.
    ''' </summary>
    Public Event DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Event ListViewMenu_BeforePopup(ByVal sender As Object, ByVal e As CancelEventArgs)
    Public Event ListViewPopupMenu_Popup(ByVal sender As Object, ByVal e As EventArgs)
    Public Event ListViewPopupMenu_BeforePopup(ByVal sender As Object, ByVal e As CancelEventArgs)

    ''' <summary>
    ''' Raised by Raise_LayoutChanged and by the handler for grid layout, visibility and size
    ''' changes, so one resize can raise it more than once.
    ''' </summary>
    Public Event LayoutChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Field names, in display order, that the grid may show; derived classes fill it in
    ''' SetSupportedFields, and an empty or Nothing value is filled with every bound column on the
    ''' first data-source change.
    ''' </summary>
    Protected Friend SupportedFields() As String
    ''' <summary>
    ''' Field names kept visible when an empty or Nothing layout is applied; it must be set before
    ''' SerializedLayout is assigned such a value.
    ''' </summary>
    Protected Friend DefaultFields() As String

    Protected Friend IconManager As New IconManager.IconManager

    ''' <summary>
    ''' Declared WithEvents, so any table a derived class assigns in CreateExpressionTable has its
    ''' events wired to handlers declared with Handles.
    ''' </summary>
    Protected Friend WithEvents ExpressionTable As ExpressionTable

    ''' <summary>
    ''' WithEvents means assigning a new API unhooks the ServerDataReceived and
    ''' my_AgentConfigChanged handlers from the old object and hooks them to the new one.
    ''' </summary>
    Protected Friend WithEvents _API As AgentAPI
    ''' <summary>
    ''' Auto-reset signal for the updater thread: each Set releases at most one wait, and several
    ''' Sets before a wait count once.
    ''' </summary>
    Dim UpdateEvent As New System.Threading.AutoResetEvent(False)

    ''' <summary>
    ''' Starts True so the first timed-out wait does a full data update rather than a time-span
    ''' refresh.
    ''' </summary>
    Dim needFullUpdate As Boolean = True

    ''' <summary>
    ''' Lets other classes in the assembly raise LayoutChanged; a handler's exception is logged and
    ''' not passed to the caller.
    ''' </summary>
    Friend Sub Raise_LayoutChanged()
        Try
            RaiseEvent LayoutChanged(Me, New EventArgs)
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Called from the API setter after the grid options are applied; it is expected to assign
    ''' ExpressionTable, which the updater and filter code skip while it is Nothing.
    ''' </summary>
    Public MustOverride Sub CreateExpressionTable()

    ''' <summary>
    ''' Called from the base constructor, so an override runs before the derived constructor body
    ''' and derived field initializers; it must not rely on them.
    ''' </summary>
    Public MustOverride Sub SetSupportedFields()

    Public Sub New()
        InitializeComponent()
        ' The transfer-only flag starts cleared, so the data-source handler removes only the ID
        ' column rather than all but Name.
        _forTransferOnly = False

        SetSupportedFields()
    End Sub

    Dim hasNewLayout As Boolean = False

    Public Property API As AgentAPI
        Get
            Return _API
        End Get
        Set(value As AgentAPI)
            _API = value
            Try
                If Not API Is Nothing Then
                    ' Grid options are applied on the UI thread before the table is created, so
                    ' multi-select, filter editor and grouping are set before any data arrives.
                    InvokeIfRequired(Sub()
                                         With ListViewControl
                                             .OptionsCustomization.AllowFilter = True
                                             .OptionsView.ShowIndicator = False
                                             .OptionsView.ShowGroupPanel = False
                                             .OptionsView.EnableAppearanceEvenRow = True
                                             .OptionsView.EnableAppearanceOddRow = True
                                             .OptionsSelection.EnableAppearanceFocusedCell = False
                                             .OptionsSelection.EnableAppearanceFocusedRow = True
                                             .OptionsSelection.MultiSelect = True
                                             .OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.RowSelect
                                             .OptionsCustomization.AllowGroup = True
                                             .OptionsDetail.EnableMasterViewMode = False
                                             .OptionsFilter.ShowAllTableValuesInCheckedFilterPopup = True
                                             .OptionsFilter.AllowFilterEditor = True
                                             .OptionsFilter.DefaultFilterEditorView = DevExpress.XtraEditors.FilterEditorViewMode.VisualAndText
                                         End With
                                     End Sub)
                    CreateExpressionTable()
                    ' Wakes the updater so the new table is filled at once instead of on the next
                    ' one-second timeout.
                    UpdateEvent.Set()
                    '' Den Controls Zugriff geben
                    InvokeIfRequired(Sub()
                                         GridPermissionHelper.setTablePermissionOptions(API, ListViewControl)
                                     End Sub)

                End If
            Catch ex As Exception
                ControlsTrace.Trace.Error(ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Hidden from designer serialization so the layout bytes are never written into generated form
    ''' code.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property SerializedLayout() As Byte()
        Get
            ' The getter saves the current grid layout, including columns, filters and sort, and
            ' returns the whole buffer as a byte array.
            Using stream As New System.IO.MemoryStream
                stream.Seek(0, IO.SeekOrigin.Begin)
                ListViewControl.SaveLayoutToStream(stream)
                stream.Flush()
                Return stream.ToArray()
            End Using
        End Get
        Set(ByVal value As Byte())
            InvokeIfRequired(Sub()
                                 Try
                                     ' A Nothing or empty array hides every column outside
                                     ' DefaultFields rather than restoring a saved layout; bytes
                                     ' that fail to restore are logged and the layout stays as it
                                     ' was.
                                     If Not value Is Nothing AndAlso value.Count > 0 Then
                                         Using stream As New System.IO.MemoryStream(value)
                                             stream.Seek(0, IO.SeekOrigin.Begin)
                                             stream.Flush()
                                             ListViewControl.RestoreLayoutFromStream(stream)
                                         End Using
                                     Else
                                         setDefaultLayout()
                                     End If
                                 Catch ex As Exception
                                     ControlsTrace.Trace.Error(ex)
                                 End Try
                             End Sub)
        End Set
    End Property

    ''' <summary>
    ''' Only hides columns and never shows one. With DefaultFields {"Name"}, Name and any column
    ''' named Image in any case stay as they are and State is hidden. The DefaultFields match is
    ''' case-sensitive, while the Image test is not.
    ''' </summary>
    Private Sub setDefaultLayout()
        InvokeIfRequired(Sub()
                             Try
                                 For Each item As DevExpress.XtraGrid.Columns.GridColumn In ListViewControl.Columns
                                     If Not DefaultFields.Contains(item.FieldName) And item.FieldName.ToUpper <> "IMAGE" Then
                                         item.Visible = False
                                     End If
                                 Next
                             Catch ex As Exception
                                 ControlsTrace.Trace.Error(ex)
                             End Try

                         End Sub)
    End Sub

    ''' <summary>
    ''' Any change to a column filter is copied into the expression table, so the updater's data
    ''' respects the filter the user set.
    ''' </summary>
    Protected Friend Sub ListView_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewControl.ColumnFilterChanged
        UpdateExpressionTableRowFilter()
    End Sub

    ''' <summary>
    ''' Signals only while the control is visible; a hidden control is refreshed when VisibleChanged
    ''' fires.
    ''' </summary>
    Protected Friend Sub UpdateView(ByVal ID As String)
        If Me.Visible Then
            UpdateEvent.Set()
        End If
    End Sub

    ''' <summary>
    ''' Runs on a pool task, so the grid event returns at once and the formula compile does not
    ''' block the UI thread.
    ''' </summary>
    Private Sub UpdateExpressionTableRowFilter()
        Task.Factory.StartNew((Sub()
                                   Try
                                       If Not ExpressionTable Is Nothing Then
                                           ' An empty filter string, or a filter the user turned
                                           ' off in the grid, clears the table's row filter
                                           ' instead of compiling a formula.
                                           If (Not String.IsNullOrEmpty(ListViewControl.ActiveFilterString)) AndAlso ListViewControl.ActiveFilterEnabled Then
                                               ControlsTrace.Trace.Info("Filter Expression given:", ListViewControl.ActiveFilterString)
                                               ExpressionTable.RowFilterFormula = FormulaHelper.ToExpressionTableRowFormula(ListViewControl.ActiveFilterString)
                                               ExpressionTable.CompileRowFilterFormula()
                                           Else
                                               ExpressionTable.ResetRowFilter()
                                           End If
                                           ' Checked after either branch. A formula that fails to
                                           ' compile is logged with its text and then reset, so
                                           ' the table is left with no filter rather than a broken
                                           ' one.
                                           If Not String.IsNullOrEmpty(ExpressionTable.RowFilterFormulaErrorString) Then
                                               ControlsTrace.Trace.Error("Filter Expression Error:", ExpressionTable.RowFilterFormulaErrorString, " in formula:", ExpressionTable.RowFilterFormula)
                                               ExpressionTable.ResetRowFilter()
                                           Else
                                               ControlsTrace.Trace.Info("Filter Expression:", ExpressionTable.RowFilterFormula)
                                           End If
                                       End If
                                   Catch ex As Exception
                                       ControlsTrace.Trace.Error(ex)
                                   End Try
                               End Sub))
    End Sub

    ''' <summary>
    ''' Runs on the thread started in HandleCreated and loops until the control's handle is gone,
    ''' checked after each pass, so it stops up to about one second after the handle is destroyed.
    ''' </summary>
    Protected Friend Sub Updater()
        Try
            Do
                Dim NewParamsInData As Boolean
                ' True means the event was signalled; False means the one-second timeout passed
                ' with no signal.
                NewParamsInData = UpdateEvent.WaitOne(1000)
                Try
                    If Visible Then
                        If Not ExpressionTable Is Nothing Then
                            ' A signal always forces a full update. The flag is not cleared here,
                            ' so after a resize, for example, the signal gives one full update and
                            ' the next timeout gives a second full update that clears the flag.
                            If NewParamsInData Then
                                ExpressionTable.ParallelUpdateData()
                            Else

                                If needFullUpdate Then
                                    needFullUpdate = False
                                    ExpressionTable.ParallelUpdateData()
                                Else
                                    ' On a quiet timeout only time-span values are refreshed,
                                    ' which keeps running durations current between full updates.
                                    ExpressionTable.ParallelUpdateTimespanData()
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ControlsTrace.Trace.Error(ex)
                End Try
            Loop While IsHandleCreated
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    Public ReadOnly Property Columns() As DevExpress.XtraGrid.Columns.GridColumnCollection
        Get
            Return ListViewControl.Columns
        End Get
    End Property


    Protected Friend Sub ClearSelection()
        InvokeIfRequired(Sub()
                             ListViewControl.ClearSelection()
                         End Sub)
    End Sub

    ''' <summary>
    ''' Sets display text only for non-null cell values, by upper-cased field name. A cast that does
    ''' not match the cell's type throws; it is caught and logged, and the cell keeps its default
    ''' text.
    ''' </summary>
    Public Sub ListView_CustomDrawCell(ByVal sender As [Object], ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles ListViewControl.CustomDrawCell
        Try
            If Not e Is Nothing AndAlso Not e.CellValue Is Nothing Then
                Select Case e.Column.FieldName.ToUpper
                    ' These columns draw pictures or markers, so their raw value is blanked from
                    ' the text.
                    Case "TRANSFER", "IMAGE"
                        e.DisplayText = String.Empty
                    Case "PhoneCallState".ToUpper, "EMailState".ToUpper, "FaxState".ToUpper, "WebChatState".ToUpper, "EffectiveState".ToUpper
                        e.DisplayText = Localizer.Localize(CType(e.CellValue, SwyxWareRelated.ChannelState))
                    Case "State".ToUpper
                        e.DisplayText = Localizer.Localize(CType(e.CellValue, GeneralEnums.ConversationState))
                    Case "ConversationType".ToUpper
                        e.DisplayText = Localizer.Localize(CType(e.CellValue, ConversationType))
                    Case "Activity".ToUpper, "Login".ToUpper, "Wrapup".ToUpper, "MicrophoneMuted".ToUpper, "SuppressOutgoingNumber".ToUpper, "Active".ToUpper, "EffectiveIsSupervisor".ToUpper
                        e.DisplayText = Localizer.Localize(CBool(e.CellValue))
                    Case "CTIState".ToUpper
                        e.DisplayText = Localizer.Localize(CType(e.CellValue, GeneralEnums.CTIState))
                    Case "IntrusionMode".ToUpper
                        e.DisplayText = Localizer.Localize(CType(e.CellValue, GeneralEnums.IntrusionMode))
                    Case "PBXLoginMode".ToUpper
                        e.DisplayText = Localizer.Localize(CType(e.CellValue, GeneralEnums.PBXLoginMode))
                    Case "LoginTime".ToUpper, "StartTime".ToUpper, "QueueTime".ToUpper
                        ' Unset dates show blank: a default Date has year 1, which fails the year
                        ' above 1000 test, so no text is drawn.
                        If CType(e.CellValue, Date).Year > 1000 Then

                            e.DisplayText = Localizer.Localize(CType(e.CellValue, Date))
                        Else

                            e.DisplayText = String.Empty
                        End If
                    Case Else
                        ' Fallback by column type or name: Date columns, fields starting with "Is"
                        ' (case-sensitive) and fields containing "TimeSpan" are localized, and any
                        ' other field keeps the grid's own text.
                        If e.Column.ColumnType Is GetType(Date) Then
                            e.DisplayText = Localizer.Localize(CType(e.CellValue, Date))
                        ElseIf e.Column.FieldName.StartsWith("Is") Then
                            e.DisplayText = Localizer.Localize(CBool(e.CellValue))
                        ElseIf e.Column.FieldName.Contains("TimeSpan") Then
                            e.DisplayText = Localizer.Localize(CType(e.CellValue, TimeSpan))
                        End If
                End Select
            End If
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
        ' Raised even when formatting threw, so subscribers always get a chance to draw the cell.
        RaiseEvent CustomDrawCell(sender, e)

    End Sub

    Protected Friend Sub ListView_CustomDrawGroupRow(ByVal sender As [Object], ByVal e As DevExpress.XtraGrid.Views.Base.RowObjectCustomDrawEventArgs) Handles ListViewControl.CustomDrawGroupRow
        Try
            ListViewHelpers.ListView_CustomDrawGroupRow(sender, e)
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the column set each time the data source changes, on the UI thread, then signals
    ''' the updater and raises DataSourceChanged.
    ''' </summary>
    Protected Friend Sub ListView_DataSourceChanged(ByVal sender As [Object], ByVal e As System.EventArgs) Handles ListViewControl.DataSourceChanged
        Try
            InvokeIfRequired(Sub()
                                 With ListViewControl
                                     Dim createdFields As Boolean = False
                                     ' With no supported fields given, the array is sized to the
                                     ' column count and filled with every bound field name in
                                     ' column order. ReDim Preserve also works when the array is
                                     ' Nothing.
                                     If SupportedFields Is Nothing OrElse SupportedFields.Length = 0 Then
                                         createdFields = True
                                         ReDim Preserve SupportedFields(.Columns.Count - 1)
                                     End If
                                     Dim fieldIndex As Integer = 0

                                     ' Every column is first hidden and removed from the
                                     ' customization form, so only supported fields can be shown
                                     ' again.
                                     For Each Column As DevExpress.XtraGrid.Columns.GridColumn In .Columns
                                         Column.Visible = False
                                         Column.OptionsColumn.ShowInCustomizationForm = False
                                         If createdFields Then
                                             SupportedFields(fieldIndex) = Column.FieldName
                                             fieldIndex += 1
                                         End If
                                     Next
                                     Dim VisibleIndex As Integer = 0
                                     For Each Field As String In SupportedFields
                                         Dim Column As DevExpress.XtraGrid.Columns.GridColumn = .Columns.ColumnByFieldName(Field)
                                         If Not Column Is Nothing Then
                                             Column.Caption = Localizer.Localize(Column.FieldName)
                                             Column.OptionsColumn.AllowShowHide = True
                                             Column.OptionsColumn.AllowEdit = False
                                             Column.OptionsColumn.AllowFocus = False
                                             Column.OptionsColumn.ShowInCustomizationForm = True
                                             Column.OptionsFilter.AllowAutoFilter = True
                                             Column.OptionsFilter.AllowFilter = True
                                             Column.OptionsFilter.ImmediateUpdateAutoFilter = True
                                             Column.OptionsFilter.ImmediateUpdatePopupDateFilterOnCheck = DefaultBoolean.False
                                             Column.OptionsFilter.ImmediateUpdatePopupDateFilterOnDateChange = DefaultBoolean.True
                                             Column.OptionsFilter.AllowFilterModeChanging = DefaultBoolean.True
                                             Column.FilterMode = DevExpress.XtraGrid.ColumnFilterMode.DisplayText

                                             ' The visible index is the field's position in
                                             ' SupportedFields, counted even for missing columns.
                                             ' With {"Name","Foo","State"} and no Foo column, Name
                                             ' gets 0 and State gets 2.
                                             Column.VisibleIndex = VisibleIndex

                                             ' Boolean columns get a text editor so the localized
                                             ' text from CustomDrawCell shows instead of a check
                                             ' box.
                                             If Column.ColumnType Is GetType(Boolean) Then
                                                 Column.ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
                                             End If
                                         End If
                                         VisibleIndex += 1
                                     Next
                                     ' The image column is unbound and is added when the source
                                     ' has no Image field. Its index is set to 0 after the others,
                                     ' so it always comes first, and its fixed 20-pixel width and
                                     ' move, hide and sort locks keep it in place.
                                     Dim ImageColumn As DevExpress.XtraGrid.Columns.GridColumn = ListViewControl.Columns.ColumnByFieldName("Image")
                                     If ImageColumn Is Nothing Then ImageColumn = ListViewControl.Columns.AddField("Image")
                                     With ImageColumn
                                         .VisibleIndex = 0
                                         .UnboundType = DevExpress.Data.UnboundColumnType.Object
                                         .DisplayFormat.FormatType = DevExpress.Utils.FormatType.None
                                         .ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                                         .Caption = " "
                                         .OptionsColumn.AllowEdit = False
                                         .OptionsColumn.AllowFocus = False
                                         .OptionsColumn.AllowSize = False
                                         .OptionsColumn.AllowSort = DefaultBoolean.False
                                         .OptionsColumn.AllowIncrementalSearch = True
                                         .OptionsColumn.AllowMerge = DefaultBoolean.False
                                         .OptionsColumn.AllowMove = False
                                         .OptionsColumn.AllowGroup = DefaultBoolean.False
                                         .OptionsColumn.AllowShowHide = False
                                         .OptionsColumn.FixedWidth = True
                                         .Width = 20
                                         .OptionsColumn.ShowInCustomizationForm = True
                                         .ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowOnlyInEditor
                                     End With

                                     ' In transfer-only mode every supported column except Name is
                                     ' removed outright, not just hidden. Image and ID stay unless
                                     ' they are in SupportedFields.
                                     If _forTransferOnly Then
                                         For Each Column As String In SupportedFields
                                             If Column <> "Name" Then
                                                 Dim removeColumn As DevExpress.XtraGrid.Columns.GridColumn = ListViewControl.Columns(Column)
                                                 If Not removeColumn Is Nothing Then
                                                     ListViewControl.Columns.RemoveAt(removeColumn.AbsoluteIndex)
                                                 End If
                                             End If
                                         Next

                                     Else
                                         ' In normal mode only the ID column is removed, so the
                                         ' user can never pick it in the customization form.
                                         Dim idColumn As DevExpress.XtraGrid.Columns.GridColumn = ListViewControl.Columns("ID")
                                         If Not idColumn Is Nothing Then
                                             ListViewControl.Columns.RemoveAt(idColumn.AbsoluteIndex)
                                         End If
                                     End If
                                 End With
                             End Sub)
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
        ' The signal and the event run even if the column setup threw, so data is still loaded.
        UpdateEvent.Set()
        RaiseEvent DataSourceChanged(sender, e)
    End Sub

    Private Sub ListView_ShowCustomizationForm(ByVal sender As [Object], ByVal e As System.EventArgs) Handles ListViewControl.ShowCustomizationForm
        ' Keeps the column chooser above other windows so it is not hidden behind the host form.
        ListViewControl.CustomizationForm.TopMost = True
    End Sub

    Private _TransparentCellsEnabled As Boolean = False

    Private Property TransparentCellsEnabled() As Boolean
        Get
            Return _TransparentCellsEnabled
        End Get
        Set(ByVal value As Boolean)
            _TransparentCellsEnabled = value
            ' In transparent mode the row fore colors are set but not used (UseForeColor False),
            ' so text keeps its normal color; turning it off resets the back color and both row
            ' appearances.
            InvokeIfRequired(Sub()
                                 If _TransparentCellsEnabled Then
                                     BackColor = Color.Transparent
                                     ListViewControl.Appearance.EvenRow.BackColor = Color.Transparent
                                     ListViewControl.Appearance.EvenRow.ForeColor = Color.Transparent
                                     ListViewControl.Appearance.EvenRow.BackColor2 = Color.Transparent
                                     ListViewControl.Appearance.EvenRow.Options.UseBackColor = True
                                     ListViewControl.Appearance.EvenRow.Options.UseForeColor = False

                                     ListViewControl.Appearance.OddRow.BackColor = Color.Transparent
                                     ListViewControl.Appearance.OddRow.ForeColor = Color.Transparent
                                     ListViewControl.Appearance.OddRow.BackColor2 = Color.Transparent
                                     ListViewControl.Appearance.OddRow.Options.UseBackColor = True
                                     ListViewControl.Appearance.OddRow.Options.UseForeColor = False
                                 Else
                                     ResetBackColor()
                                     ListViewControl.Appearance.EvenRow.Reset()
                                     ListViewControl.Appearance.OddRow.Reset()
                                 End If
                             End Sub)

        End Set
    End Property

    Protected Friend Sub ListView_RowCellDefaultAlignment(ByVal sender As [Object], ByVal e As DevExpress.XtraGrid.Views.Base.RowCellAlignmentEventArgs) Handles ListViewControl.RowCellDefaultAlignment
        Try
            ' Every cell is left-aligned (Near), overriding the grid's type-based default such as
            ' right-aligned numbers.
            e.HorzAlignment = HorzAlignment.Near
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    Friend ReadOnly Property RepositoryItems() As DevExpress.XtraEditors.Repository.RepositoryItemCollection
        Get
            Return ListViewGrid.RepositoryItems
        End Get
    End Property

    ''' <summary>
    ''' Thin wrappers over the grid view, so other classes in the assembly can use row handles and
    ''' hit tests without reaching the view itself.
    ''' </summary>
    Friend Function GetDataSourceRowIndex(ByVal rowHandle As Integer) As Integer
        Return ListViewControl.GetDataSourceRowIndex(rowHandle)
    End Function

    Friend Function GetSelectedRows() As Integer()
        Return ListViewControl.GetSelectedRows
    End Function

    Friend Function CalcHitInfo(ByVal pt As Point) As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
        Return ListViewControl.CalcHitInfo(pt)
    End Function

    Friend Sub SelectRow(ByVal rowHandle As Integer)
        ListViewControl.SelectRow(rowHandle)
    End Sub


#Region " Translation "

    ''' <summary>
    ''' Posted to the UI thread without waiting, so a caller on any thread returns before the
    ''' captions change. Only supported fields are re-captioned, and a Nothing SupportedFields
    ''' throws here, which is caught and logged.
    ''' </summary>
    Public Sub TranslateUI() Implements IUITranslation.TranslateUI
        BeginInvokeIfRequired(Sub()
                                  Try
                                      For Each Field As String In SupportedFields
                                          Dim Column As DevExpress.XtraGrid.Columns.GridColumn = ListViewControl.Columns.ColumnByFieldName(Field)
                                          If Not Column Is Nothing Then Column.Caption = Localizer.Localize(Column.FieldName)
                                      Next
                                  Catch ex As Exception
                                      ControlsTrace.Trace.Error(ex)
                                  End Try
                              End Sub)
    End Sub

#End Region

    ''' <summary>
    ''' Showing or hiding the control forces a full refresh, because the updater skips work while
    ''' the control is not visible.
    ''' </summary>
    Private Sub BaseGridControl_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        needFullUpdate = True
        UpdateEvent.Set()
    End Sub

    ''' <summary>
    ''' Scrolling changes which rows are on screen, so a full update is requested to fill them.
    ''' </summary>
    Private Sub ListViewControl_TopRowChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewControl.TopRowChanged
        needFullUpdate = True
        UpdateEvent.Set()
    End Sub

    ''' <summary>
    ''' New server data marks the table stale and wakes the updater without waiting for the timeout.
    ''' </summary>
    Private Sub _API_ServerDataReceived(ByVal sender As Object, ByVal e As System.EventArgs) Handles _API.ServerDataReceived
        needFullUpdate = True
        UpdateEvent.Set()
    End Sub

    ''' <summary>
    ''' A finished sort changes row order, so a full update is requested.
    ''' </summary>
    Private Sub ListViewControl_EndSorting(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewControl.EndSorting
        needFullUpdate = True
        UpdateEvent.Set()
    End Sub

    Private Sub BaseGridControl_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        needFullUpdate = True
        UpdateEvent.Set()
    End Sub

    ''' <summary>
    ''' A new updater thread starts each time a handle is created. It is a foreground thread by
    ''' default and runs until its loop sees the handle is gone.
    ''' </summary>
    Private Sub BaseGridControl_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        Dim updateThread As New System.Threading.Thread(Sub()
                                                            Try
                                                                Updater()
                                                            Catch ex As Exception
                                                                ControlsTrace.Trace.Error(ex)

                                                            End Try
                                                        End Sub)
        updateThread.Start()
    End Sub

    Private Sub ListViewControl_Layout(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewControl.Layout, Me.VisibleChanged, Me.SizeChanged
        RaiseEvent LayoutChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Permission options are applied again on the UI thread whenever the agent configuration
    ''' changes, so grid rights follow the agent's current settings.
    ''' </summary>
    Private Sub _API_my_AgentConfigChanged(ByVal sender As Object, ByVal e As wellevex.Client.AgentEventArgs) Handles _API.my_AgentConfigChanged
        InvokeIfRequired(Sub()
                             GridPermissionHelper.setTablePermissionOptions(API, ListViewControl)
                         End Sub)

    End Sub

    ''' <summary>
    ''' Context menus and column dragging are passed to GridPermissionHelper with the current API,
    ''' which may be Nothing before API is assigned.
    ''' </summary>
    Private Sub ListViewControl_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles ListViewControl.PopupMenuShowing
        GridPermissionHelper.PopupMenuShowing(sender, e, API)
    End Sub

    Private Sub ListViewControl_DragObjectOver(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.DragObjectOverEventArgs) Handles ListViewControl.DragObjectOver
        GridPermissionHelper.DragObjectOver(sender, e, API)
    End Sub

End Class
