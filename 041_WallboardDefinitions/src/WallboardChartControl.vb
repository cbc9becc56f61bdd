' Draws wallboard statistics as a DevExpress chart whose data source is an expression table built
' from the filtered wallboard data. Setting TableType creates a typed table. Formulas and the
' argument scale type of the first series decide its columns, and CompileExpression binds and
' compiles the table, then maps each chart series to one column, plotting TimeSpan columns through
' a seconds-valued companion column. UpdateData and RefreshControl update the table, and repaint
' the chart only when the table's change events have set a shared flag or a refresh is forced.
' Custom-draw handlers localize point labels, legends, crosshair headers and axis labels for each
' table type, and resizing scales fonts against the sizes first seen. The chart layout travels in
' ByteArray, which is filled before serialization and loaded after deserialization.
Imports System.ComponentModel
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Wizard
Imports DevExpress.XtraEditors
Imports wellevex.MCCParser
Imports IconManager
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports Localization = wellevex.Localization

''' <summary>
''' The serialized state is the four ProtoMember properties: the table type as an integer (100), the
''' chart layout bytes (101), the formulas (102) and the row filter text (104).
''' </summary>
<Serializable(), ProtoBuf.ProtoContract>
Public Class WallboardChartControl
    Inherits WallboardControl

    ''' <summary>
    ''' Supplies the small statistics icon shown on the formula page that ShowWizard adds to the
    ''' chart wizard.
    ''' </summary>
    Private IconManager As New IconManager.IconManager


#Region "Declarations"
    ' Table for internal calculations
    Const ArgumentColumnName As String = "###ArgumentColumn###"
    ''' <summary>
    ''' Suffix that marks a TimeSpan carried as a number of seconds, both in value data member names
    ''' and in Y axis names. The custom-draw handlers check for it to turn those numbers back into
    ''' localized durations.
    ''' </summary>
    Const DoubleFromTimeSpan As String = "#TotalSeconds"
    ''' <summary>
    ''' Internal collection to calculate the values
    ''' </summary>
    Private WithEvents _ExprTable As ExpressionTable
#End Region


#Region "constructor"
    ''' <summary>
    ''' Names the control after its GUID and records the UI culture of the creating thread. Any
    ''' failure is only logged, so the control is still created.
    ''' </summary>
    Public Sub New()

        Try
            InitializeComponent()
            BorderStyle = BorderStyle.None
            Me.Name = WallboardControlGUID

            '' Set Current Culture for Sub Thread Processing with ChartControl
            CurrentCulture = System.Threading.Thread.CurrentThread.CurrentUICulture
        Catch ex As Exception
            Trace.Error(ex)
        End Try


    End Sub

#End Region 'constructor


#Region "Properties"

#Region "Public Properties"
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Overrides ReadOnly Property TraceString As String
        Get
            ' The null-conditional reads keep tracing usable before TableType has created a table;
            ' only the GUID line is then informative.
            Return wellevex.Tracing.Trace.CreateString("Chart ", WallboardControlGUID, Environment.NewLine,
                                      "WBData Chart RowFilter: ", ExprTable?.RowFilterFormula, Environment.NewLine,
                                      ExprTable?.TraceString)
        End Get
    End Property

    ''' <summary>
    ''' Hidden from the designer and carries no ProtoMember, so it is never persisted and is set
    ''' again by each constructor call.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Property CurrentCulture As Globalization.CultureInfo


#End Region ' Public

#End Region '  Declarations


#Region "Expression Table"

#Region "Properties"

    ''' <summary>
    ''' The setter links the table back to this control through its Control property. Assigning
    ''' Nothing clears the field without touching the old table.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Property ExprTable As ExpressionTable
        Get
            Return _ExprTable
        End Get
        Set(value As ExpressionTable)
            _ExprTable = value
            If Not ExprTable Is Nothing Then
                ExprTable.Control = Me
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer proxy used by protobuf for the enum. Setting it during deserialization runs the
    ''' TableType setter, which creates a new, empty expression table.
    ''' </summary>
    <ProtoBuf.ProtoMember(100)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Private Property TableType_INT As Integer
        Get
            Return Me.TableType
        End Get
        Set(value As Integer)
            Me.TableType = value
        End Set
    End Property


    ''' <summary>
    ''' Stays Undefined until a table type is assigned. The setter below creates tables only for the
    ''' kinds listed in its Select.
    ''' </summary>
    Private _tableType As GeneralEnums.TableType = GeneralEnums.TableType.Undefined

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Property TableType As GeneralEnums.TableType
        Get
            Return _tableType
        End Get
        Set(value As GeneralEnums.TableType)
            ' Each listed kind replaces ExprTable with a fresh table typed to its row structure,
            ' so any earlier columns and compiled formulas are dropped. Columns come back through
            ' the Formulas setter or CompileExpression. The field is stored before the Select
            ' because CreateExpressionTableFromDesign and the draw handlers read the type.
            Me._tableType = value
            Select Case (_tableType)
                Case GeneralEnums.TableType.Skill
                    ExprTable = New ExpressionTable(Of Struct_Skill)(Me.ToString)
                Case GeneralEnums.TableType.Agent
                    ExprTable = New ExpressionTable(Of Struct_Agent)(Me.ToString)
                Case GeneralEnums.TableType.Language
                    ExprTable = New ExpressionTable(Of Struct_Language)(Me.ToString)
                Case GeneralEnums.TableType.Conversation
                    ExprTable = New ExpressionTable(Of Struct_Conversation)(Me.ToString)
                Case GeneralEnums.TableType.ConversationState
                    ExprTable = New ExpressionTable(Of GeneralEnums.ConversationState)(Me.ToString)
                Case GeneralEnums.TableType.ConversationType
                    ExprTable = New ExpressionTable(Of ConversationType)(Me.ToString)
                Case GeneralEnums.TableType.TimeStamp
                    ExprTable = New ExpressionTable(Of TimeStamp)(Me.ToString)
                    ' Applies time-axis scaling right away for timestamp tables. The handler does
                    ' nothing until filtered data with a StatisticsConfiguration is present, so
                    ' calling it with Nothing arguments is harmless.
                    WallboardChartControl_FilteredWallboardDataChanged(Nothing, Nothing)
                Case GeneralEnums.TableType.Alarm
                    ExprTable = New ExpressionTable(Of AlarmSystem.Struct_Alarm)(Me.ToString)

                Case GeneralEnums.TableType.Histogram
                    ExprTable = New ExpressionTable(Of Bin)(Me.ToString)

            End Select
            ExprTable.TraceHeader = "WBData Chart "

        End Set
    End Property

    ''' <summary>
    ''' Chart layout as written by ChartControl.SaveToStream in BeforeSerialization, and replayed by
    ''' AfterDeserialization.
    ''' </summary>
    <ProtoBuf.ProtoMember(101)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Property ByteArray() As Byte()

    ''' <summary>
    ''' Maps a column key to its formula text. Each entry becomes one table column after the
    ''' argument column, in the dictionary's enumeration order, and that order decides which series
    ''' each formula feeds.
    ''' </summary>
    Private _Formulas As New Dictionary(Of Integer, String)

    <ProtoBuf.ProtoMember(102)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Property Formulas As Dictionary(Of Integer, String)
        Get
            Return _Formulas
        End Get
        Set(value As Dictionary(Of Integer, String))
            ' Columns are rebuilt at once with the default Qualitative scale, so the argument
            ' column is taken from Name, or from the table's fixed field, until CompileExpression
            ' rebuilds it with the real scale type. The setter relies on ExprTable already
            ' existing, which the lower ProtoMember number of the table type gives during
            ' deserialization.
            _Formulas = value
            CreateExpressionTableFromDesign()
        End Set
    End Property

    Private _RowFilterFormula As String = String.Empty

    <ProtoBuf.ProtoMember(104)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Property RowFilterFormula As String
        Get
            Return _RowFilterFormula
        End Get
        Set(value As String)
            ' The text is kept even while no table exists. When a table exists it is also pushed
            ' into it, where CompileExpression compiles it.
            _RowFilterFormula = value
            If Not ExprTable Is Nothing Then
                ExprTable.RowFilterFormula = _RowFilterFormula
            End If
        End Set
    End Property

#End Region 'Properties

#Region "Methods"
    ''' <summary>
    ''' Rebuilds the table's columns from scratch: first the argument column, whose source field
    ''' depends on the table type, then one column per formula. Clearing first means repeated calls
    ''' do not pile up duplicate columns. Example: a Skill table with a Numerical scale takes its
    ''' argument from ID, with a Qualitative scale from Name. Conversation, TimeStamp and Histogram
    ''' tables ignore the scale type.
    ''' </summary>
    Private Sub CreateExpressionTableFromDesign(Optional ByVal ScaleType As ScaleType = DevExpress.XtraCharts.ScaleType.Qualitative)
        Try
            ExprTable.Columns.Clear()
            Select Case _tableType
                Case GeneralEnums.TableType.ConversationType,
                    GeneralEnums.TableType.ConversationState
                    ' row contains filtered value in this case
                    ExprTable.AddColumn(ArgumentColumnName, "row")
                Case GeneralEnums.TableType.Conversation
                    ExprTable.AddColumn(ArgumentColumnName, "ConversationID")

                Case GeneralEnums.TableType.TimeStamp
                    ExprTable.AddColumn(ArgumentColumnName, "TimeStamp")

                Case GeneralEnums.TableType.Histogram
                    ExprTable.AddColumn(ArgumentColumnName, "Index")

                Case GeneralEnums.TableType.Alarm
                    ' Alarm rows are identified numerically by BaseID rather than ID, but their
                    ' names are still used on a qualitative axis.
                    If ScaleType = DevExpress.XtraCharts.ScaleType.Numerical Then
                        ExprTable.AddColumn(ArgumentColumnName, "BaseID")
                    Else
                        ExprTable.AddColumn(ArgumentColumnName, "Name")
                    End If

                Case Else
                    If ScaleType = DevExpress.XtraCharts.ScaleType.Numerical Then
                        ExprTable.AddColumn(ArgumentColumnName, "ID")
                    Else
                        ExprTable.AddColumn(ArgumentColumnName, "Name")
                    End If

            End Select
            ' Add each formula to the expression table
            If Not ExprTable Is Nothing Then
                ' Formula columns are appended after the argument column, so the formula at
                ' enumeration position n lands at column index n + 1. CompileExpression relies on
                ' this when it pairs series i with column i + 1.
                For Each item In _Formulas
                    ExprTable.AddColumn(item.Key, item.Value)
                Next
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds and rebinds the whole data path: it unifies the series' argument scale types,
    ''' recreates the columns, binds and compiles the table, then maps every series to its column.
    ''' The data source is detached first so the chart is not bound while the columns are cleared
    ''' and rebuilt.
    ''' </summary>
    Public Overrides Sub CompileExpression()
        Dim ScaleType As DevExpress.XtraCharts.ScaleType

        Try
            ChartControl.DataSource = Nothing
            ' -1 is a sentinel meaning "not chosen yet". The first series' argument scale type is
            ' adopted and forced onto every other series, because all series share the single
            ' argument column. Example: series 0 is DateTime and series 1 is Qualitative, so
            ' series 1 becomes DateTime. With no series the sentinel is passed on and
            ' CreateExpressionTableFromDesign falls into its non-numerical branch.
            ScaleType = -1
            For i As Integer = 0 To ChartControl.Series.Count - 1
                Dim currentSeries As SeriesBase = ChartControl.Series(i)
                If ScaleType = -1 Then
                    ScaleType = currentSeries.ArgumentScaleType
                Else
                    currentSeries.ArgumentScaleType = ScaleType
                End If
            Next

            CreateExpressionTableFromDesign(ScaleType)

            If Not ExprTable Is Nothing Then
                ' The table is bound to the current filtered data, its formulas and row filter are
                ' compiled, and the total-seconds columns are added before it becomes the data
                ' source. The mapping below names the value member of a TimeSpan series as its
                ' column name plus the suffix, so those columns must exist by the time the chart
                ' binds.
                ExprTable.BindData(Me.filteredWallboardData)

                ExprTable.Compile()

                ExprTable.CompileRowFilterFormula()

                ExprTable.AddTotalSecondsColumns()

                ChartControl.DataSource = ExprTable

                ' Einzelserien der Grafik auf die Spalten der Tabelle mappen. 
                Dim toBeRemoved As New List(Of DevExpress.XtraCharts.Series)

                ' Series i reads column i + 1, because column 0 is the argument. Example: two
                ' formulas give the columns argument, f1 and f2, so series 0 plots f1 and series 1
                ' plots f2. When Columns(i + 1) does not exist, the outer Try only logs the error
                ' and the series keeps its previous data members.
                For i As Integer = 0 To ChartControl.Series.Count - 1
                    Try
                        Dim col As DataColumn = ExprTable.Columns(i + 1)
                        Dim Series As DevExpress.XtraCharts.SeriesBase = ChartControl.Series(i)
                        Try
                            Series.ArgumentDataMember = ArgumentColumnName  ' Argument is always the first column
                            ' For a TimeSpan column the series plots the numeric seconds column
                            ' instead. Example: the column Wait is plotted through
                            ' Wait#TotalSeconds. The Y axis name gets the suffix once, and the
                            ' Contains check stops it from growing on every compile.
                            ' CustomDrawAxisLabel then formats that axis as durations.
                            If col.DataType Is GetType(System.TimeSpan) Then
                                Series.ValueDataMembers(0) = col.ColumnName & DoubleFromTimeSpan
                                Try
                                    ' Views without XY axes fail this cast. The inner catch logs
                                    ' the error and keeps the value mapping already set.
                                    If Not CType(Series.View, IXYSeriesView2D).AxisY.Name.Contains(DoubleFromTimeSpan) Then
                                        CType(Series.View, IXYSeriesView2D).AxisY.Name &= DoubleFromTimeSpan
                                    End If
                                Catch ex As Exception
                                    Trace.Error(ex)
                                End Try
                            Else
                                ' When the series lines up with one of the appended seconds
                                ' columns, its value member is left unchanged rather than pointed
                                ' at the helper column.
                                If Not col.ColumnName.Contains(DoubleFromTimeSpan) Then
                                    Series.ValueDataMembers(0) = col.ColumnName
                                End If
                            End If
                        Catch ex As Exception
                            ' Series whose mapping throws are collected here and removed only
                            ' after the indexed loop, because removing them inside it would shift
                            ' the series that follow onto the wrong columns.
                            If Not toBeRemoved.Contains(Series) Then
                                toBeRemoved.Add(Series)
                            End If
                            Trace.Error(ex)
                        End Try
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                Next
                For Each series In toBeRemoved
                    ChartControl.Series.Remove(series)
                Next
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the #A# marker, which CustomDrawSeries writes into label and legend patterns, with a
    ''' readable argument. Enum tables localize an integer argument as their enum and print a
    ''' non-integer argument as plain text. Timestamp tables parse the argument and format it with
    ''' the pattern taken from {A:...}. A TimeSpan value member finally overrides the whole label
    ''' with a duration.
    ''' </summary>
    Private Sub ChartControl_CustomDrawSeriesPoint(ByVal sender As Object,
                                                   ByVal e As DevExpress.XtraCharts.CustomDrawSeriesPointEventArgs) _
                                                        Handles ChartControl.CustomDrawSeriesPoint

        Try
            ' '#2158 "ENC: Ressourcenstring #A# aus Ausdruck verschwindet" -> via Argument
            Dim strArgument As String = e.SeriesPoint.Argument
            Dim intargument As Integer
            ' -1 marks an argument that is not an integer, which sends it to the plain-text
            ' branches below.
            If Not Integer.TryParse(strArgument, intargument) Then
                intargument = -1
            End If
            If TypeOf _ExprTable Is ExpressionTable(Of ConversationType) Then
                If intargument >= 0 Then
                    If e.LabelText.Contains("#A#") Then
                        e.LabelText = e.LabelText.Replace("#A#", Localization.Localizer.Localize(CType(intargument, ConversationType)))
                    End If
                    If e.LegendText.Contains("#A#") Then
                        e.LegendText = e.LegendText.Replace("#A#", Localization.Localizer.Localize(CType(intargument, ConversationType)))
                    End If
                Else
                    If e.LabelText.Contains("#A#") Then
                        e.LabelText = e.LabelText.Replace("#A#", strArgument.ToString)
                    End If
                    If e.LegendText.Contains("#A#") Then
                        e.LegendText = e.LegendText.Replace("#A#", strArgument.ToString)
                    End If
                End If
            ElseIf TypeOf _ExprTable Is ExpressionTable(Of GeneralEnums.ConversationState) Then
                If intargument >= 0 Then
                    If e.LabelText.Contains("#A#") Then
                        e.LabelText = e.LabelText.Replace("#A#", Localization.Localizer.Localize(CType(intargument, GeneralEnums.ConversationState)))
                    End If
                    If e.LegendText.Contains("#A#") Then
                        e.LegendText = e.LegendText.Replace("#A#", Localization.Localizer.Localize(CType(intargument, GeneralEnums.ConversationState)))
                    End If
                Else
                    If e.LabelText.Contains("#A#") Then
                        e.LabelText = e.LabelText.Replace("#A#", strArgument.ToString)
                    End If
                    If e.LegendText.Contains("#A#") Then
                        e.LegendText = e.LegendText.Replace("#A#", strArgument.ToString)
                    End If
                End If
            ElseIf TypeOf _ExprTable Is ExpressionTable(Of TimeStamp) Then
                ' An argument that does not parse as a date leaves the #A# marker untouched.
                Dim dtArgument As DateTime
                If DateTime.TryParse(strArgument, dtArgument) Then
                    If e.LabelText.Contains("#A#") Then
                        e.LabelText = e.LabelText.Replace("#A#", CDate(Localization.Localizer.Localize(dtArgument)).ToString(argumentLabelPattern))
                    End If
                    If e.LegendText.Contains("#A#") Then
                        e.LegendText = e.LegendText.Replace("#A#", CDate(Localization.Localizer.Localize(dtArgument)).ToString(argumentLegendPattern))
                    End If
                End If
            End If

            ' Any value member carrying the suffix replaces the entire label, including any text
            ' filled in above, with the point's first value as a localized duration. CInt rounds
            ' to whole seconds, so 90.6 becomes 91 seconds.
            For Each valuedatamember As String In e.Series.ValueDataMembers
                If valuedatamember.Contains(DoubleFromTimeSpan) Then
                    ' TimeSpan as double
                    e.LabelText = Localization.Localizer.Localize(System.TimeSpan.FromSeconds(CInt(e.SeriesPoint.Values(0))))
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' This handler and the two after it pass the inner chart's drag feedback and mouse events to
    ''' the base control's handlers, so input the chart receives is also handled by the base class.
    ''' </summary>
    Private Sub ChartControl_GiveFeedback(ByVal sender As Object,
                                          ByVal e As GiveFeedbackEventArgs) _
                                                Handles ChartControl.GiveFeedback
        MyBase.OnGiveFeedback(e)
    End Sub

    Private Sub ChartControl_MouseDown(ByVal sender As Object,
                                       ByVal e As MouseEventArgs) _
                                            Handles ChartControl.MouseDown
        MyBase.OnMouseDown(e)
    End Sub

    Private Sub ChartControl_MouseUp(ByVal sender As Object,
                                     ByVal e As MouseEventArgs) _
                                            Handles ChartControl.MouseUp
        MyBase.OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' Opens the DevExpress chart wizard without its data page and adds a Formula page built from
    ''' ChartFormula. After the dialog closes, the page's formulas replace the stored ones. They are
    ''' assigned to the field, not the property, so the columns are rebuilt only by the next
    ''' CompileExpression.
    ''' </summary>
    Public Overrides Sub ShowWizard()
        Try
            Dim wizard As New DevExpress.XtraCharts.Wizard.ChartWizard(ChartControl)
            wizard.DataPage.Group.UnregisterPage(wizard.DataPage)
            Try
                ' If the page cannot be registered, the exception is swallowed and the wizard
                ' opens without a formula page.
                Dim StatisticsPage As WizardPage = wizard.ConstructionGroup.RegisterPage(GetType(ChartFormula), "Formula".ToString, "Formula".ToString, "Formula".ToString, Me.IconManager.GetImage(ControlTypes.Statistics, ControlState.GREEN, IconSize.Small))


                AddHandler StatisticsPage.InitializePage, AddressOf FormulaPage_Initialize

            Catch ex As Exception
            End Try

            wizard.ShowDialog(Me.LookAndFeel.ActiveLookAndFeel)

            ' FormulaPage is set only by the page's InitializePage handler. Without it, or when
            ' the page holds no formulas, the stored formulas stay as they were.
            If Not FormulaPage Is Nothing AndAlso Not FormulaPage.Formulas Is Nothing Then
                _Formulas = FormulaPage.Formulas
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private FormulaPage As ChartFormula
    ''' <summary>
    ''' Gives the formula page the table type, the current formulas and the control GUID, then
    ''' passes the page's chart back through the event arguments.
    ''' </summary>
    Private Sub FormulaPage_Initialize(sender As Object, e As InitializePageEventArgs)
        Try
            FormulaPage = e.Control
            FormulaPage.ExpressionTableType = _tableType
            FormulaPage.Formulas = _Formulas
            FormulaPage.WallboardControlGUID = WallboardControlGUID
            e.Chart = FormulaPage.Chart
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Always repaints the chart after updating the table, whether or not any row changed.
    ''' </summary>
    Public Overrides Sub RefreshControl()
        UpdateDataInternal(True)
    End Sub

    ''' <summary>
    ''' Repaints only when the table's change events report a change during the update.
    ''' </summary>
    Public Overrides Sub UpdateData()
        UpdateDataInternal(False)
    End Sub

    ''' <summary>
    ''' The flag is cleared before ParallelUpdateData so that only changes made by this update can
    ''' set it again through the table's events. RefreshData runs on the chart's own thread through
    ''' InvokeIfRequired, because the update may run elsewhere. Without a table nothing happens.
    ''' </summary>
    Private Sub UpdateDataInternal(ForceUpdate As Boolean)
        Try
            If Not ExprTable Is Nothing Then
                DataHasChanged = False

                ExprTable.ParallelUpdateData()
                FormatInfo.AlwaysUseThreadFormat = True

                If DataHasChanged = True Or ForceUpdate Then
                    ChartControl.InvokeIfRequired(
                    Sub()
                        Try
                            ChartControl.RefreshData()
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                    End Sub)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared between the three table event handlers below and UpdateDataInternal.
    ''' </summary>
    Private DataHasChanged As Boolean = False

    ''' <summary>
    ''' Any column change, row change or row deletion in the table marks the data as changed. The
    ''' three handlers differ only in the event they watch.
    ''' </summary>
    Private Sub _ExprTable_ColumnChanged(sender As Object, e As DataColumnChangeEventArgs) Handles _ExprTable.ColumnChanged
        DataHasChanged = True
    End Sub

    Private Sub _ExprTable_RowChanged(sender As Object, e As DataRowChangeEventArgs) Handles _ExprTable.RowChanged
        DataHasChanged = True
    End Sub

    Private Sub _ExprTable_RowDeleted(sender As Object, e As DataRowChangeEventArgs) Handles _ExprTable.RowDeleted
        DataHasChanged = True
    End Sub

    ''' <summary>
    ''' The dialog edits the row filter on ExprTable directly. The old text is remembered so that
    ''' Cancel can put it back. OK goes through the RowFilterFormula property, so the new text is
    ''' stored in the serialized field as well.
    ''' </summary>
    Private Sub RowFilterFormulaItem_Click(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles RowFilterFormulaItem.ItemClick
        ControlPopupMenu.HidePopup()
        Dim formulaEdit As New RowFormulaEdit(ExprTable)
        Dim mem As String = ExprTable.RowFilterFormula
        If formulaEdit.ShowDialog = DialogResult.OK Then
            RowFilterFormula = ExprTable.RowFilterFormula
        Else
            ExprTable.RowFilterFormula = mem
        End If
    End Sub

#End Region 'Methods

#End Region 'Expression Table


#Region "Serialization"

    ''' <summary>
    ''' save Chart into bytearray
    ''' </summary>
    Public Overrides Sub BeforeSerialization()
        Try
            ' The layout is saved on the control's thread. ToArray copies the whole stream
            ' whatever its position, so ByteArray holds the full layout.
            Me.InvokeIfRequired(Sub()
                                    Using stream As New IO.MemoryStream With {.Position = 0}
                                        Me.ChartControl.SaveToStream(stream)
                                        Me.ByteArray = stream.ToArray
                                    End Using
                                End Sub)

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Restores the layout only when bytes are present. A missing or empty array leaves the chart
    ''' as the designer built it.
    ''' </summary>
    Public Overrides Sub AfterDeserialization()
        Try
            Me.InvokeIfRequired(Sub()

                                    If Me.ByteArray IsNot Nothing AndAlso Me.ByteArray.Length > 0 Then
                                        Me.ChartControl.LoadFromStream(New IO.MemoryStream(Me.ByteArray) With {.Position = 0})
                                        ' Repaints no longer re-read the data and the chart is
                                        ' cached. Data reaches the screen through the explicit
                                        ' RefreshData in UpdateDataInternal.
                                        Me.ChartControl.RefreshDataOnRepaint = False
                                        Me.ChartControl.CacheToMemory = True
                                        Me.ChartControl.RuntimeHitTesting = False
                                    End If
                                End Sub)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region


#Region "Format"


    ''' <summary>
    ''' Scales label, legend and title fonts only when the control sits inside a container whose
    ''' parent is named Wallboard. The factor is the mean of the width and height ratios against
    ''' OrgSize. Example: OrgSize 400x300 resized to 600x300 gives a factor of (1.5 + 1) / 2 = 1.25,
    ''' so a 10 pt font becomes 12.5 pt. Original fonts are captured on first use, so repeated
    ''' resizes scale from the originals instead of compounding.
    ''' </summary>
    Private Sub WallboardChartControl_Resize() Handles MyClass.SizeChanged
        Try
            If Not Me.Parent Is Nothing AndAlso
                        Not Me.Parent.Parent Is Nothing AndAlso
                        Me.Parent.Parent.Name = "Wallboard" Then
                If OrgLegendFont Is Nothing Then
                    OrgLegendFont = ChartControl.Legend.Font
                End If
                ' A missing or zero original size skips scaling, which also keeps the ratios from
                ' dividing by zero.
                If Not OrgSize = Nothing AndAlso
                                        Not OrgSize = New Size(0, 0) Then
                    RatioX = Me.Size.Width / OrgSize.Width
                    RatioY = Me.Size.Height / OrgSize.Height

                    Dim sizeRatio As Double = ((RatioX + RatioY) / 2)
                    If sizeRatio > 0 Then
                        For Each series As DevExpress.XtraCharts.Series In Me.ChartControl.Series
                            ' Only the first series' font is captured, so every series label is
                            ' scaled from that one font.
                            If OrgSeriesFont Is Nothing Then
                                OrgSeriesFont = series.Label.Font
                            End If
                            series.Label.Font = New Font(OrgSeriesFont.FontFamily, CSng(OrgSeriesFont.Size * sizeRatio), OrgSeriesFont.Style)
                        Next

                        If ChartControl.Legend IsNot Nothing Then
                            ChartControl.Legend.Font = New Font(OrgLegendFont.FontFamily, CSng(OrgLegendFont.Size * sizeRatio), OrgLegendFont.Style)
                        End If

                        For Each Title As DevExpress.XtraCharts.ChartTitle In Me.ChartControl.Titles
                            If OrgTitleFont Is Nothing Then
                                OrgTitleFont = Title.Font
                            End If
                            Title.Font = New Font(OrgTitleFont.FontFamily, CSng(OrgTitleFont.Size * sizeRatio), OrgTitleFont.Style)
                        Next

                        ' Axis labels are not set here. The scaled font is stored and applied
                        ' label by label in CustomDrawAxisLabel, which is also where OrgAxisFont
                        ' is first captured.
                        AxisFont = New Font(OrgAxisFont.FontFamily, CSng(OrgAxisFont.Size * sizeRatio), OrgAxisFont.Style)
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Width and height ratios of the current size to OrgSize, computed on each qualifying resize.
    ''' </summary>
    Private RatioX As Double = 0
    Private RatioY As Double = 0
    ''' <summary>
    ''' Unscaled fonts captured on first use. Every rescale starts from these.
    ''' </summary>
    Private OrgAxisFont As Font = Nothing
    Private OrgLegendFont As Font = Nothing
    Private OrgSeriesFont As Font = Nothing
    Private OrgTitleFont As Font = Nothing
    ''' <summary>
    ''' Scaled axis font for CustomDrawAxisLabel. It stays Nothing until the first qualifying
    ''' resize, and labels keep their own font until then.
    ''' </summary>
    Private AxisFont As Font = Nothing
    ''' <summary>
    ''' Date formats taken from {A:...} in the legend and label text patterns, used by
    ''' CustomDrawSeriesPoint for timestamp arguments.
    ''' </summary>
    Dim argumentLegendPattern As String = ""
    Dim argumentLabelPattern As String = ""
    ''' <summary>
    ''' Date format taken from the X axis text pattern. It is used for axis labels and timestamp
    ''' crosshair headers.
    ''' </summary>
    Dim axisLabelPattern As String = ""

    ''' <summary>
    ''' Rewrites each crosshair group's header and each element's label. The header becomes the
    ''' localized argument, chosen by table type. Histogram headers show a bin range, so a bin with
    ''' Lower 30 and Upper 60 gives "30s - 60s". Each label reads "series name : value", with the
    ''' value localized as a duration or enum where that applies.
    ''' </summary>
    Private Sub ChartControl_CustomDrawCrosshair(sender As Object, e As CustomDrawCrosshairEventArgs) Handles ChartControl.CustomDrawCrosshair
        Try


            For Each crosshairElement As CrosshairElementGroup In e.CrosshairElementGroups
                Dim SeriesValue As String
                Dim SeriesArgument As String
                For Each element As CrosshairElement In crosshairElement.CrosshairElements
                    SeriesValue = element.SeriesPoint.Values(0).ToString
                    ' For a TimeSpan-backed series, the header shows the argument as its plain
                    ' string unless the table type formats it below.
                    If element.Series.ValueDataMembers(0).Contains(DoubleFromTimeSpan) Then
                        SeriesArgument = element.SeriesPoint.Argument.ToString
                        crosshairElement.HeaderElement.Text = SeriesArgument
                    End If
                    ' These checks run after the TimeSpan check above and overwrite its header for
                    ' enum, timestamp and histogram tables.
                    If TypeOf _ExprTable Is ExpressionTable(Of ConversationType) Then
                        crosshairElement.HeaderElement.Text = Localization.Localizer.Localize(CType(element.SeriesPoint.Argument, ConversationType))
                    ElseIf TypeOf _ExprTable Is ExpressionTable(Of GeneralEnums.ConversationState) Then
                        crosshairElement.HeaderElement.Text = Localization.Localizer.Localize(CType(element.SeriesPoint.Argument, GeneralEnums.ConversationState))
                    ElseIf TypeOf _ExprTable Is ExpressionTable(Of TimeStamp) Then
                        crosshairElement.HeaderElement.Text = CDate(Localization.Localizer.Localize(CDate(element.SeriesPoint.Argument))).ToString(axisLabelPattern)
                    ElseIf TableType = GeneralEnums.TableType.Histogram Then
                        ' The bin is looked up by its Index in the current filtered data twice,
                        ' once for each bound.
                        Dim index As Integer = element.SeriesPoint.Argument
                        Dim crosshairElementText As String = String.Empty
                        crosshairElementText &= filteredWallboardData.Bins.Where(Function(Bin) Bin.Index = index).FirstOrDefault.Lower & "s"
                        crosshairElementText &= " - "
                        crosshairElementText &= filteredWallboardData.Bins.Where(Function(Bin) Bin.Index = index).FirstOrDefault.Upper & "s"
                        crosshairElement.HeaderElement.Text = crosshairElementText
                    End If
                    ' Values from seconds columns become localized durations, so 125 becomes 125
                    ' seconds. Values in enum tables are localized as their enum. Any other value
                    ' keeps its plain text.
                    If element.Series.ValueDataMembers(0).Contains(DoubleFromTimeSpan) Then
                        SeriesValue = Localization.Localizer.Localize(System.TimeSpan.FromSeconds(CInt(element.SeriesPoint.Values(0))))
                    ElseIf TypeOf _ExprTable Is ExpressionTable(Of ConversationType) Then
                        SeriesValue = Localization.Localizer.Localize(CType(element.SeriesPoint.Values(0), ConversationType))
                    ElseIf TypeOf _ExprTable Is ExpressionTable(Of GeneralEnums.ConversationState) Then
                        SeriesValue = Localization.Localizer.Localize(CType(element.SeriesPoint.Values(0), GeneralEnums.ConversationState))
                    End If
                    element.LabelElement.Text = String.Format("{0} : {1}", element.Series.Name, SeriesValue)

                Next
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on each change of filtered data and once directly from the TableType setter. Timestamp
    ''' tables get axis scaling matched to the diagram's exact type, and the last TypeOf test
    ''' catches other XYDiagram subclasses. Every other table type uses a bar width of 0.6, meaning
    ''' one argument per bar slot.
    ''' </summary>
    Private Sub WallboardChartControl_FilteredWallboardDataChanged(sender As Object, e As EventArgs) Handles MyClass.FilteredWallboardDataChanged
        Try
            If Not Me.filteredWallboardData Is Nothing AndAlso Not Me.filteredWallboardData.StatisticsConfiguration Is Nothing Then
                ' Set MeasureUnit for Time Axis
                Select Case TableType
                    Case GeneralEnums.TableType.TimeStamp
                        If ChartControl.Diagram.GetType Is GetType(XYDiagram) Then
                            SetTimeAxisScaleOption(CType(ChartControl.Diagram, XYDiagram))
                        ElseIf ChartControl.Diagram.GetType Is GetType(XYDiagram2D) Then
                            SetTimeAxisScaleOption(CType(ChartControl.Diagram, XYDiagram))
                        ElseIf ChartControl.Diagram.GetType Is GetType(XYDiagram3D) Then
                            SetTimeAxisScaleOption(CType(ChartControl.Diagram, XYDiagram3D))
                        ElseIf ChartControl.Diagram.GetType Is GetType(GanttDiagram) Then
                            SetTimeAxisScaleOption(CType(ChartControl.Diagram, GanttDiagram))
                        ElseIf ChartControl.Diagram.GetType Is GetType(RadarDiagram) Then
                            SetTimeAxisScaleOption(CType(ChartControl.Diagram, RadarDiagram))
                        ElseIf ChartControl.Diagram.GetType Is GetType(PolarDiagram) Then
                            SetTimeAxisScaleOption(CType(ChartControl.Diagram, PolarDiagram))
                        ElseIf ChartControl.Diagram.GetType Is GetType(SwiftPlotDiagram) Then
                            SetTimeAxisScaleOption(CType(ChartControl.Diagram, SwiftPlotDiagram))
                        ElseIf TypeOf ChartControl.Diagram Is XYDiagram Then
                            SetTimeAxisScaleOption(CType(ChartControl.Diagram, XYDiagram))
                        End If
                    Case Else
                        SetDiagrammBarWidth(1)
                End Select
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' EntryWidth is the statistics interval in seconds. A whole number of minutes gives a minute
    ''' grid spaced EntryWidth \ 60 apart. Anything else gives a second grid spaced EntryWidth
    ''' apart. Example: 300 gives a 5-minute grid and a bar width of 3, and 90 gives a 90-second
    ''' grid and a bar width of 54. Manual scale mode makes the axis keep these settings rather than
    ''' choose its own.
    ''' </summary>
    Private Sub SetTimeAxisScaleOption(Diagram As XYDiagram)
        Try
            Dim SearchInterval As Integer = filteredWallboardData.StatisticsConfiguration.EntryWidth \ 60
            Dim RestInterval As Double = filteredWallboardData.StatisticsConfiguration.EntryWidth Mod 60

            If RestInterval = 0 Then
                Diagram.AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Minute
                Diagram.AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Minute
                Diagram.AxisX.DateTimeScaleOptions.GridSpacing = SearchInterval
                SetDiagrammBarWidth(SearchInterval)
            Else
                Diagram.AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Second
                Diagram.AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Second
                Diagram.AxisX.DateTimeScaleOptions.GridSpacing = filteredWallboardData.StatisticsConfiguration.EntryWidth
                SetDiagrammBarWidth(filteredWallboardData.StatisticsConfiguration.EntryWidth)
            End If
            CType(ChartControl.Diagram, XYDiagram).AxisX.DateTimeScaleOptions.ScaleMode =
                DevExpress.XtraCharts.ScaleMode.Manual
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same interval logic for 3D XY diagrams, which expose AxisX through their own type.
    ''' </summary>
    Private Sub SetTimeAxisScaleOption(Diagram As XYDiagram3D)
        Try
            Dim SearchInterval As Integer = filteredWallboardData.StatisticsConfiguration.EntryWidth \ 60
            Dim RestInterval As Double = filteredWallboardData.StatisticsConfiguration.EntryWidth Mod 60

            If RestInterval = 0 Then
                Diagram.AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Minute
                Diagram.AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Minute
                Diagram.AxisX.DateTimeScaleOptions.GridSpacing = SearchInterval
                SetDiagrammBarWidth(SearchInterval)
            Else
                Diagram.AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Second
                Diagram.AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Second
                Diagram.AxisX.DateTimeScaleOptions.GridSpacing = filteredWallboardData.StatisticsConfiguration.EntryWidth
                SetDiagrammBarWidth(filteredWallboardData.StatisticsConfiguration.EntryWidth)
            End If
            Diagram.AxisX.DateTimeScaleOptions.ScaleMode =
                DevExpress.XtraCharts.ScaleMode.Manual
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same interval logic. The Gantt diagram's axis is reached through its XYDiagram base type.
    ''' </summary>
    Private Sub SetTimeAxisScaleOption(Diagram As DevExpress.XtraCharts.GanttDiagram)
        Try
            Dim SearchInterval As Integer = filteredWallboardData.StatisticsConfiguration.EntryWidth \ 60
            Dim RestInterval As Double = filteredWallboardData.StatisticsConfiguration.EntryWidth Mod 60

            If RestInterval = 0 Then
                CType(Diagram, XYDiagram).AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Minute
                CType(Diagram, XYDiagram).AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Minute
                CType(Diagram, XYDiagram).AxisX.DateTimeScaleOptions.GridSpacing = SearchInterval
                SetDiagrammBarWidth(SearchInterval)
            Else
                CType(Diagram, XYDiagram).AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Second
                CType(Diagram, XYDiagram).AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Second
                CType(Diagram, XYDiagram).AxisX.DateTimeScaleOptions.GridSpacing = filteredWallboardData.StatisticsConfiguration.EntryWidth
                SetDiagrammBarWidth(filteredWallboardData.StatisticsConfiguration.EntryWidth)
            End If
            CType(ChartControl.Diagram, XYDiagram).AxisX.DateTimeScaleOptions.ScaleMode =
                DevExpress.XtraCharts.ScaleMode.Manual
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same interval logic for radar diagrams.
    ''' </summary>
    Private Sub SetTimeAxisScaleOption(Diagram As DevExpress.XtraCharts.RadarDiagram)
        Try
            Dim SearchInterval As Integer = filteredWallboardData.StatisticsConfiguration.EntryWidth \ 60
            Dim RestInterval As Double = filteredWallboardData.StatisticsConfiguration.EntryWidth Mod 60

            If RestInterval = 0 Then
                Diagram.AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Minute
                Diagram.AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Minute
                Diagram.AxisX.DateTimeScaleOptions.GridSpacing = SearchInterval
                SetDiagrammBarWidth(SearchInterval)
            Else
                Diagram.AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Second
                Diagram.AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Second
                Diagram.AxisX.DateTimeScaleOptions.GridSpacing = filteredWallboardData.StatisticsConfiguration.EntryWidth
                SetDiagrammBarWidth(filteredWallboardData.StatisticsConfiguration.EntryWidth)
            End If
            Diagram.AxisX.DateTimeScaleOptions.ScaleMode =
                DevExpress.XtraCharts.ScaleMode.Manual
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same interval logic. The polar diagram's axis is reached through its RadarDiagram base type.
    ''' </summary>
    Private Sub SetTimeAxisScaleOption(Diagram As DevExpress.XtraCharts.PolarDiagram)
        Try
            Dim SearchInterval As Integer = filteredWallboardData.StatisticsConfiguration.EntryWidth \ 60
            Dim RestInterval As Double = filteredWallboardData.StatisticsConfiguration.EntryWidth Mod 60

            If RestInterval = 0 Then
                CType(Diagram, RadarDiagram).AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Minute
                CType(Diagram, RadarDiagram).AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Minute
                CType(Diagram, RadarDiagram).AxisX.DateTimeScaleOptions.GridSpacing = SearchInterval
                SetDiagrammBarWidth(SearchInterval)
            Else
                CType(Diagram, RadarDiagram).AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Second
                CType(Diagram, RadarDiagram).AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Second
                CType(Diagram, RadarDiagram).AxisX.DateTimeScaleOptions.GridSpacing = filteredWallboardData.StatisticsConfiguration.EntryWidth
                SetDiagrammBarWidth(filteredWallboardData.StatisticsConfiguration.EntryWidth)
            End If
            CType(Diagram, RadarDiagram).AxisX.DateTimeScaleOptions.ScaleMode =
                DevExpress.XtraCharts.ScaleMode.Manual
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same interval logic for swift plot diagrams.
    ''' </summary>
    Private Sub SetTimeAxisScaleOption(Diagram As DevExpress.XtraCharts.SwiftPlotDiagram)
        Try
            Dim SearchInterval As Integer = filteredWallboardData.StatisticsConfiguration.EntryWidth \ 60
            Dim RestInterval As Double = filteredWallboardData.StatisticsConfiguration.EntryWidth Mod 60

            If RestInterval = 0 Then
                Diagram.AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Minute
                Diagram.AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Minute
                Diagram.AxisX.DateTimeScaleOptions.GridSpacing = SearchInterval
                SetDiagrammBarWidth(SearchInterval)
            Else
                Diagram.AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Second
                Diagram.AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Second
                Diagram.AxisX.DateTimeScaleOptions.GridSpacing = filteredWallboardData.StatisticsConfiguration.EntryWidth
                SetDiagrammBarWidth(filteredWallboardData.StatisticsConfiguration.EntryWidth)
            End If
            Diagram.AxisX.DateTimeScaleOptions.ScaleMode =
                DevExpress.XtraCharts.ScaleMode.Manual
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Bars fill 60 % of one axis step. Side-by-side stacked bars split that share among their
    ''' distinct stacked groups. Example: a step of 5 with two groups gives each bar a width of 5 *
    ''' 0.6 / 2 = 1.5. Other series get the full 0.6 step. A view that is not a bar view makes
    ''' DirectCast throw, and the catch ends the loop, so later series keep their width.
    ''' </summary>
    Private Sub SetDiagrammBarWidth(elementsPerAxisValue As Integer)
        Try
            Dim SeriesCount As New List(Of String)
            For Each seriesElement As DevExpress.XtraCharts.Series In ChartControl.Series
                Dim StackedGroup As String
                If TypeOf seriesElement.View Is SideBySideStackedBarSeriesView Then
                    StackedGroup = CType(seriesElement.View, SideBySideStackedBarSeriesView).StackedGroup
                    If Not SeriesCount.Contains(StackedGroup) Then
                        SeriesCount.Add(StackedGroup)
                    End If
                End If
            Next
            For Each Series As DevExpress.XtraCharts.Series In ChartControl.Series
                If TypeOf Series.View Is SideBySideStackedBarSeriesView Then
                    ' The guard against a zero group count never applies in this branch, because a
                    ' stacked series always adds its group to the count.
                    DirectCast(Series.View, BarSeriesView).BarWidth = elementsPerAxisValue * 0.6 / If(SeriesCount.Count = 0, 1, SeriesCount.Count)
                Else
                    DirectCast(Series.View, BarSeriesView).BarWidth = elementsPerAxisValue * 0.6
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Applies the scaled axis font and rewrites label text. Axes whose name carries the suffix
    ''' show durations. X axes show localized enum names, histogram bin ranges or timestamps,
    ''' depending on the table type. The first label drawn supplies the original axis font that
    ''' resizing scales from.
    ''' </summary>
    Private Sub ChartControl_CustomDrawAxisLabel(ByVal sender As Object, ByVal e As CustomDrawAxisLabelEventArgs) Handles ChartControl.CustomDrawAxisLabel
        Try
            Dim currentAxis As AxisBase = e.Item.Axis
            If OrgAxisFont Is Nothing Then
                OrgAxisFont = e.Item.Font
            End If
            If Not AxisFont Is Nothing Then
                e.Item.Font = AxisFont
            End If
            If currentAxis.Name.Contains(DoubleFromTimeSpan) Then
                e.Item.Text = Localization.Localizer.Localize(System.TimeSpan.FromSeconds(CInt(e.Item.AxisValue)))
            End If
            If TypeOf currentAxis Is AxisX OrElse TypeOf currentAxis Is AxisX3D Then
                Try
                    Select Case TableType
                        Case GeneralEnums.TableType.ConversationState
                            e.Item.Text = If(e.Item.AxisValue Is Nothing, String.Empty, Localization.Localizer.Localize(CType(CInt(e.Item.AxisValue), GeneralEnums.ConversationState)))
                        Case GeneralEnums.TableType.ConversationType
                            e.Item.Text = If(e.Item.AxisValue Is Nothing, String.Empty, Localization.Localizer.Localize(CType(CInt(e.Item.AxisValue), ConversationType)))
                        Case GeneralEnums.TableType.Histogram
                            Dim index As Integer
                            ' A histogram value that is not an integer gets an empty label. An
                            ' upper bound of Integer.MaxValue prints as Inf, so a bin with Lower
                            ' 120 and no upper limit reads "120s - Inf".
                            If Integer.TryParse(e.Item.AxisValue, index) Then
                                Dim Bin As Bin = filteredWallboardData.Bins.Where(Function(b) b.Index = index).FirstOrDefault
                                Dim crosshairElementText As String = String.Empty
                                crosshairElementText &= Bin.Lower & "s"
                                crosshairElementText &= " - "
                                crosshairElementText &= If(Bin.Upper = Integer.MaxValue, "Inf", Bin.Upper & "s")
                                e.Item.Text = crosshairElementText
                            Else
                                e.Item.Text = String.Empty
                            End If
                        Case GeneralEnums.TableType.TimeStamp
                            If Not String.IsNullOrEmpty(e.Item.Axis.Label.TextPattern) Then
                                ' The axis date format is extracted only once. A later change to
                                ' the axis text pattern does not reach it until the field is
                                ' cleared.
                                If String.IsNullOrEmpty(Me.axisLabelPattern) Then
                                    GetaxisLabelPattern(e.Item.Axis.Label.TextPattern)
                                End If
                                e.Item.Text = Localization.Localizer.Localize(CDate(e.Item.AxisValue), axisLabelPattern)
                            Else
                                e.Item.Text = Localization.Localizer.Localize(CDate(e.Item.AxisValue))
                            End If
                    End Select
                Catch ex As Exception
                    ' Values that cannot be cast to the table's type are logged with the value and
                    ' the table type, and the label keeps the text set before the Select.
                    Trace.Error("Can't cast axis value:", e.Item.AxisValue, " to type ", TableType)
                End Try
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the format between "{A:" and the next "}". Example: "{A:HH:mm}" has patternStart 0 and
    ''' patternEnd 8, so Substring(3, 5) gives "HH:mm". A pattern without "{A:" leaves the stored
    ''' format unchanged.
    ''' </summary>
    Private Sub GetaxisLabelPattern(pattern As String)
        Try
            If pattern.Contains("{A:") Then
                Dim patternStart As Integer = pattern.IndexOf("{A:")
                Dim patternEnd As Integer = pattern.IndexOf("}", patternStart)
                Me.axisLabelPattern = pattern.Substring(patternStart + 3, patternEnd - patternStart - 3)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the argument placeholder in a legend pattern into the #A# marker that DevExpress
    ''' prints literally and CustomDrawSeriesPoint replaces later. "{A}" becomes the marker
    ''' directly. For "{A:HH:mm} {V}" the format HH:mm is stored, removed to leave "{A:} {V}", and
    ''' the result is "#A# {V}". Patterns without either form come back unchanged.
    ''' </summary>
    Private Function GetLegendArgumentPattern(pattern As String) As String
        Try
            If pattern.Contains("{A}") Then
                Return pattern.Replace("{A}", "#A#")
            ElseIf pattern.Contains("{A:") Then
                Dim patternStart As Integer = pattern.IndexOf("{A:")
                Dim patternEnd As Integer = pattern.IndexOf("}", patternStart)
                Me.argumentLegendPattern = pattern.Substring(patternStart + 3, patternEnd - patternStart - 3)
                Return pattern.Replace(Me.argumentLegendPattern, "").Replace("{A:}", "#A#")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return pattern
    End Function

    ''' <summary>
    ''' Label counterpart of GetLegendArgumentPattern. It stores the format in argumentLabelPattern
    ''' and returns the pattern with #A# in place of the argument.
    ''' </summary>
    Private Function GetLabelArgumentPattern(pattern As String) As String
        Try
            If pattern.Contains("{A}") Then
                Return pattern.Replace("{A}", "#A#")
            ElseIf pattern.Contains("{A:") Then
                Dim patternStart As Integer = pattern.IndexOf("{A:")
                Dim patternEnd As Integer = pattern.IndexOf("}", patternStart)
                Me.argumentLabelPattern = pattern.Substring(patternStart + 3, patternEnd - patternStart - 3)
                Return pattern.Replace(Me.argumentLabelPattern, "").Replace("{A:}", "#A#")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return pattern
    End Function

    ''' <summary>
    ''' For enum and timestamp tables, rewrites every series' label and legend pattern to the #A#
    ''' marker form before drawing, so CustomDrawSeriesPoint can insert localized arguments. After
    ''' the first rewrite the patterns hold no "{A" any more, so later calls leave them unchanged
    ''' and the stored formats remain.
    ''' </summary>
    Private Sub ChartControl_CustomDrawSeries(sender As Object, e As CustomDrawSeriesEventArgs) Handles ChartControl.CustomDrawSeries
        If TypeOf _ExprTable Is ExpressionTable(Of ConversationType) OrElse
                TypeOf _ExprTable Is ExpressionTable(Of GeneralEnums.ConversationState) OrElse
                TypeOf _ExprTable Is ExpressionTable(Of TimeStamp) Then
            For Each Series As Series In ChartControl.Series
                If Not String.IsNullOrEmpty(Series.Label.TextPattern) Then
                    Series.Label.TextPattern = GetLabelArgumentPattern(Series.Label.TextPattern)
                End If
                If Not String.IsNullOrEmpty(Series.LegendTextPattern) Then
                    Series.LegendTextPattern = GetLegendArgumentPattern(Series.LegendTextPattern)
                End If
            Next
        End If
    End Sub

#End Region

End Class
