' Shows the agent API's alarm list in a read-only DevExpress grid and refreshes it whenever the
' API reports an alarm change. Assigning API binds the grid to API.Alarms and then runs InitView,
' which hides columns outside SupportedFields, blocks editing and applies the permission options.
' TranslateUI sets captions and CustomDrawCell sets cell text, both through the localizer.
' ShowClosed toggles the CloseTime column. The grid layout can be saved or restored as bytes, and
' LayoutChanged fires on each layout pass of the view.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports System.IO
Imports wellevex.Localization
Imports VellaTo
Imports wellevex.Agent

Public Class AlarmsGridControl
    Inherits myCCLayoutControl
    Implements IUITranslation

    Public Event LayoutChanged(sender As Object, e As System.EventArgs)
    Private DataTable As New DataTable("Alarms")
    ''' <summary>
    ''' Only these fields stay visible and customizable after InitView, and only these get
    ''' translated captions in TranslateUI.
    ''' </summary>
    Private SupportedFields As String() = {"Name", "Type", "Severity", "RaiseTime", "ChangeTime", "CloseTime", "ICON"}

    Public Sub TranslateUI() Implements IUITranslation.TranslateUI
        ' The work is posted asynchronously, so captions may update after this call returns.
        ' Fields with no matching column are skipped, and each column's FieldName is the
        ' localization key.
        Me.BeginInvokeIfRequired(Sub()
                                     Try
                                         For Each UIField In SupportedFields
                                             Dim Column = Me.ListView.Columns.ColumnByFieldName(UIField)
                                             If Column IsNot Nothing Then
                                                 Column.Caption = Localizer.Localize(Column.FieldName)
                                             End If
                                         Next
                                     Catch ex As Exception
                                         Trace.Error(ex)
                                     End Try
                                 End Sub)
    End Sub

    Private WithEvents _API As AgentAPI
    ''' <summary>
    ''' Because _API is WithEvents, assigning a new API also moves the alarm event handlers from the
    ''' old object to the new one.
    ''' </summary>
    Public Property API As AgentAPI
        Get
            Return _API
        End Get
        Set(ByVal value As AgentAPI)
            _API = value
            ' Binding happens before InitView, so InitView works on the columns of the bound data
            ' source.
            Me.ListViewGrid.DataSource = API.Alarms
            InitView()
        End Set
    End Property

    ''' <summary>
    ''' Any of the four alarm events triggers a full RefreshDataSource, marshalled to the UI thread
    ''' and run synchronously.
    ''' </summary>
    Private Sub UpdateGridData(ByVal sender As Object, ByVal e As EventArgs) Handles _API.AlarmOccurred, _API.AlarmResolved, _API.AlarmsReceived, _API.AlarmUpdated
        Me.InvokeIfRequired(Sub()
                                Try
                                    Me.ListViewGrid.RefreshDataSource()
                                Catch ex As Exception
                                    Trace.Error(ex)
                                End Try
                            End Sub)
    End Sub

    Private _ShowClosed As Boolean
    Property ShowClosed As Boolean
        Get
            Return _ShowClosed
        End Get
        Set(value As Boolean)
            ' The field is stored first so a later InitView uses it even if the column does not
            ' exist yet.
            _ShowClosed = value
            Dim CloseColumn = Me.ListView.Columns.ColumnByFieldName("CloseTime")
            If CloseColumn IsNot Nothing Then CloseColumn.Visible = Me.ShowClosed
        End Set
    End Property

    Private Sub InitView()
        Me.InvokeIfRequired(Sub()
                                Try
                                    ' The indexer lookup throws if "ID" is absent, and the catch
                                    ' then skips the rest of the setup.
                                    Me.ListView.Columns("ID").Visible = False
                                    Me.ListView.Columns("CloseTime").Visible = Me.ShowClosed
                                    Me.ListView.OptionsView.ShowGroupPanel = False
                                    With Me.ListView
                                        .OptionsView.ShowGroupPanel = False
                                        .OptionsView.EnableAppearanceEvenRow = True
                                        .OptionsView.EnableAppearanceOddRow = True
                                        .OptionsSelection.EnableAppearanceFocusedCell = False
                                        .OptionsSelection.EnableAppearanceFocusedRow = False


                                        ' Unsupported columns get VisibleIndex -1 and are removed
                                        ' from the customization form, so users cannot show them
                                        ' again. Every column, supported or not, is made
                                        ' non-editable and non-focusable.
                                        For Each Column As GridColumn In .Columns
                                            If Not Me.SupportedFields.Contains(Column.FieldName) Then
                                                Column.VisibleIndex = -1
                                                Column.OptionsColumn.AllowShowHide = False
                                                Column.OptionsColumn.ShowInCustomizationForm = False
                                            End If
                                            Column.OptionsColumn.AllowEdit = False
                                            Column.OptionsColumn.AllowFocus = False
                                        Next
                                    End With

                                    ' This runs after the defaults above, so any option it sets
                                    ' takes precedence over them.
                                    GridPermissionHelper.setTablePermissionOptions(API, Me.ListView)

                                Catch ex As Exception
                                    Trace.Error(ex)
                                End Try
                            End Sub)
    End Sub

    ''' <summary>
    ''' The getter runs on the caller's thread and returns the current layout as a fresh byte array.
    ''' </summary>
    Public Property SerializedLayout As Byte()
        Get
            Using MS = New System.IO.MemoryStream
                MS.Seek(0, System.IO.SeekOrigin.Begin)
                Me.ListView.SaveLayoutToStream(MS)
                MS.Flush()
                Return MS.ToArray()
            End Using
        End Get
        Set(value As Byte())
            Me.InvokeIfRequired(Sub()
                                    Try
                                        ' A null or empty array is ignored and leaves the current
                                        ' layout in place. A restore failure is logged instead of
                                        ' thrown.
                                        If value IsNot Nothing AndAlso value.Length > 0 Then
                                            Using MS = New System.IO.MemoryStream(value)
                                                MS.Seek(0, SeekOrigin.Begin)
                                                MS.Flush()
                                                Me.ListView.RestoreLayoutFromStream(MS)
                                            End Using
                                        End If
                                    Catch ex As Exception
                                        Trace.Error(ex)
                                    End Try
                                End Sub)
        End Set
    End Property

    Private Sub ListView_CustomDrawGroupRow(sender As Object, e As RowObjectCustomDrawEventArgs) Handles ListView.CustomDrawGroupRow
        Try
            ListViewHelpers.ListView_CustomDrawGroupRow(sender, e)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub ListView_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles ListView.CustomDrawCell
        Try
            ' Only the displayed text changes and the cell value stays as it is. A failed cast is
            ' logged and the cell keeps its default text.
            Select Case e.Column.FieldName
                Case "Type"
                    e.DisplayText = Localizer.Localize(CType(e.CellValue, VellaTo.AlarmSystem.PerformanceIndicatorType))
                Case "RaiseTime", "ChangeTime", "CloseTime"
                    e.DisplayText = Localizer.Localize(CDate(e.CellValue))
            End Select
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub ListView_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs) Handles ListView.PopupMenuShowing
        ' Context menus and column dragging are both gated by the permission helper, using the
        ' current API.
        GridPermissionHelper.PopupMenuShowing(sender, e, Me.API)
    End Sub

    Private Sub ListView_DragObjectOver(sender As Object, e As DevExpress.XtraGrid.Views.Base.DragObjectOverEventArgs) Handles ListView.DragObjectOver
        GridPermissionHelper.DragObjectOver(sender, e, Me.API)
    End Sub

    Private Sub ListView_Layout(sender As Object, e As System.EventArgs) Handles ListView.Layout
        Try
            ' The view's own Layout event is re-raised with this control as the sender.
            RaiseEvent LayoutChanged(Me, New EventArgs())
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Class
