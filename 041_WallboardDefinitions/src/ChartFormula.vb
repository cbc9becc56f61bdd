' Lets the user attach a formula to each series of a chart and checks each formula's syntax while
' it is typed. On load, a two-column table is filled from Formulas, keyed by each series' position
' in the chart, and the grid shows that table. Each edit writes the text back into the same
' dictionary under that position and runs CheckFormula, which shows any error text in the result
' label. ExpressionTableType chooses the row type that formulas are compiled against, so set it
' before editing. Formulas is read only on Load, so assign it before the page loads.
Imports myCCControls
Imports System.Data
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports wellevex.Client
Imports wellevex.Tracing
Imports wellevex.Defaults
Imports wellevex.Localization
Imports wellevex.MCCBaseTypes
Imports wellevex.Applications
Imports wellevex.Templates
Imports wellevex.Types


Public Class ChartFormula
    Inherits DevExpress.XtraCharts.Wizard.WizardControlBase

    Public WallboardControlGUID As String

    ''' <summary>
    ''' Holds the rows behind the grid. Series stores the series object itself so the edit handler
    ''' can look up its position, and Formula stores the editable text.
    ''' </summary>
    Private WithEvents SeriesFormulaTable As New DataTable
    ''' <summary>
    ''' Keys are zero-based positions in Chart.Series. A key exists only for a series that arrived
    ''' with a formula or was edited here.
    ''' </summary>
    Private _Formulas As New Dictionary(Of Integer, String)
    Private CellBackColor As System.Drawing.Color = Nothing
    ''' <summary>
    ''' Chooses which row type CheckFormula compiles a formula against.
    ''' </summary>
    Private [_ExpressionTableType] As VellaTo.GeneralEnums.TableType

    Public ReadOnly Property TraceString() As String
        Get
            Return Trace.CreateString("Chart ", WallboardControlGUID)
        End Get
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Chart.Visible = False
        'set up bindings---------------------------------
        SeriesFormulaTable.Columns.Clear()
        With SeriesFormulaTable
            .Columns.Add("Series", GetType(Series))
            .Columns("Series").ReadOnly = True

            .Columns("Series").Caption = Localizer.Localize("Series")
            .Columns.Add("Formula", GetType(String))
            .Columns("Formula").Caption = Localizer.Localize("Formula")
        End With
        SeriesFormulaGrid.DataSource = SeriesFormulaTable

        ResultLBL.Text = String.Empty
    End Sub
    ''' <summary>
    ''' The setter keeps the caller's dictionary instance, so edits made on this page appear in the
    ''' caller's dictionary too.
    ''' </summary>
    Public Property Formulas() As Dictionary(Of Integer, String)
        Get
            Return _Formulas
        End Get
        Set(ByVal value As Dictionary(Of Integer, String))
            _Formulas = value
        End Set
    End Property

    Private Sub ChartFormula_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Clearing the rows first stops a repeated load from adding duplicate rows.
            SeriesFormulaTable.Rows.Clear()
            Dim i As Integer = 0
            ' Example: with three series and Formulas = {1: "x"}, the rows get the formulas "",
            ' "x" and "". Missing keys are shown as empty but are not added to the dictionary.
            For Each srs As Series In Chart.Series
                Dim s As DataRow = SeriesFormulaTable.NewRow
                s("Series") = srs
                If _Formulas.ContainsKey(i) Then
                    s("Formula") = _Formulas.Item(i)
                Else
                    s("Formula") = ""
                End If
                SeriesFormulaTable.Rows.Add(s)
                i = i + 1
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Bound to CellValueChanging, so this runs while the cell is still being edited and e.Value
    ''' holds the pending text, not the committed one.
    ''' </summary>
    Private Sub FormulaEdit_EditValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GridView1.CellValueChanging
        Try
            Dim sFormula As String = CType(e.Value, String)
            Dim srs As Series = CType(CType(GridView1.GetRow(e.RowHandle), DataRowView).Row("Series"), Series)
            ' The key is the series' position in this page's chart, the same position used on load.
            Dim iIndx As Integer = Chart.Series.IndexOf(srs)
            ' The entry is overwritten if it exists and added if not, so a series has one formula
            ' at most.
            If _Formulas.ContainsKey(iIndx) Then
                _Formulas.Item(iIndx) = sFormula
            Else
                _Formulas.Add(iIndx, sFormula)
            End If

            ' The cell's background colour is captured once, on the first edit.
            If CellBackColor = Nothing Then
                'store backcolor 
                CellBackColor = e.Column.AppearanceCell.BackColor

            End If
            Dim sRes As String = CheckFormula(sFormula)
            ' The label is cleared for a valid formula and for an empty one, so an empty cell
            ' never shows an error.
            If sRes = String.Empty Or sFormula = String.Empty Then
                ResultLBL.Text = String.Empty
            Else
                ResultLBL.Text = sRes
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Property ExpressionTableType() As VellaTo.GeneralEnums.TableType
        Get
            Return _ExpressionTableType
        End Get
        Set(ByVal value As VellaTo.GeneralEnums.TableType)
            _ExpressionTableType = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the compiler's error text, or an empty string when the formula compiled. An empty
    ''' string is also returned when no table type matches or any exception is thrown.
    ''' </summary>
    Private Function CheckFormula(ByVal Formula As String) As String
        Try
            '-check formula syntax
            Dim Dat As New FilteredWallboardData
            Dim FilterTable As wellevex.MCCParser.ExpressionTable = Nothing

            Select Case ExpressionTableType
                Case VellaTo.GeneralEnums.TableType.Alarm
                    FilterTable = New wellevex.MCCParser.ExpressionTable(Of VellaTo.AlarmSystem.Struct_Alarm)(Me.ToString)
                Case VellaTo.GeneralEnums.TableType.Skill
                    FilterTable = New wellevex.MCCParser.ExpressionTable(Of VellaTo.GeneralDefinitions.Struct_Skill)(Me.ToString)
                Case VellaTo.GeneralEnums.TableType.Agent
                    FilterTable = New wellevex.MCCParser.ExpressionTable(Of VellaTo.GeneralDefinitions.Struct_Agent)(Me.ToString)
                Case VellaTo.GeneralEnums.TableType.Language
                    FilterTable = New wellevex.MCCParser.ExpressionTable(Of VellaTo.GeneralDefinitions.Struct_Language)(Me.ToString)
                Case VellaTo.GeneralEnums.TableType.Conversation
                    FilterTable = New wellevex.MCCParser.ExpressionTable(Of VellaTo.GeneralDefinitions.Struct_Conversation)(Me.ToString)
                Case VellaTo.GeneralEnums.TableType.ConversationState
                    FilterTable = New wellevex.MCCParser.ExpressionTable(Of VellaTo.GeneralEnums.ConversationState)(Me.ToString)
                Case VellaTo.GeneralEnums.TableType.ConversationType
                    FilterTable = New wellevex.MCCParser.ExpressionTable(Of VellaTo.ConversationType)(Me.ToString)
                Case VellaTo.GeneralEnums.TableType.TimeStamp
                    FilterTable = New wellevex.MCCParser.ExpressionTable(Of VellaTo.TimeStamp)(Me.ToString)
                Case VellaTo.GeneralEnums.TableType.Histogram
                    FilterTable = New wellevex.MCCParser.ExpressionTable(Of VellaTo.Bin)(Me.ToString)
            End Select

            If Not FilterTable Is Nothing Then

                ' Only these numeric types and TimeSpan are accepted as the formula's result type.
                FilterTable.ValidResultTypes = New Type() {GetType(Short), GetType(Integer), GetType(Long), GetType(Single), GetType(Double), GetType(TimeSpan)}
                FilterTable.BindData(Dat)
                ' The formula is compiled as a single column named Test, and that column's
                ' ErrorString carries the result.
                FilterTable.AddColumn("Test", Formula)
                FilterTable.Compile()
                If FilterTable.ExprColumn("Test").ErrorString = String.Empty Then
                    Return String.Empty
                Else
                    Return FilterTable.ExprColumn("Test").ErrorString
                End If
            End If
        Catch ex As Exception

        End Try
        ' Reached when ExpressionTableType matched no case or an exception was caught.
        Return String.Empty
    End Function
End Class
