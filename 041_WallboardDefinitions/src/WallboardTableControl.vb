' A grid control for a wallboard that shows rows computed by an expression table, with one grid
' column per expression column. Setting TableType creates the matching typed ExpressionTable.
' CompileExpression binds it to the filtered wallboard data and compiles the column and row-filter
' formulas, and UpdateData recomputes it and binds the grid to it on the UI thread. Per-column
' text patterns, fixed colors, value conditions and a background-or-foreground flag live in
' dictionaries keyed by column name. The column designer dialog edits them, and the grid's draw
' and style events apply them. protobuf-net members, plus a grid layout byte array captured before
' serialization and restored after it, persist the control.
Imports System.ComponentModel
Imports System.IO
Imports CCAdministrationShared
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Menu
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports wellevex.Localization
Imports wellevex.MCCParser
Imports VellaTo
Imports VellaTo.Wallboard
Imports ProtoBuf

''' <summary>
''' The numbers in the ProtoMember attributes below are the protobuf-net wire keys of the persisted
''' state, so changing or reusing one stops earlier saved data from reading back into the same
''' member.
''' </summary>
<Serializable()>
<ProtoContract()>
Public Class WallboardTableControl

#Region "CTOR"
    ''' <summary>
    ''' InitializeComponent must run first because it creates GridControl1, GridView1 and the popup
    ''' bar items that the handlers below use. The control's Name is then set to its
    ''' WallboardControlGUID value.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Name = WallboardControlGUID

    End Sub
#End Region

#Region "Private Data"
    ''' <summary>
    ''' Backing field for ExprTable; assign through the property so the table's Control
    ''' back-reference is always set.
    ''' </summary>
    Private _ExprTable As ExpressionTable
    ''' <summary>
    ''' Starts as Undefined, a value for which the TableType setter creates no table, so ExprTable
    ''' stays Nothing until a known type is assigned; most members below check for Nothing before
    ''' touching it.
    ''' </summary>
    Private _tableType As GeneralEnums.TableType = GeneralEnums.TableType.Undefined
    ''' <summary>
    ''' Holds the grid layout that BeforeSerialization saves; AfterDeserialization restores it only
    ''' when it is present and non-empty.
    ''' </summary>
    <ProtoMember(102)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public Property ByteArray As Byte()
    ''' <summary>
    ''' Counter used to name columns added from the menu; each column add raises it by one. Starting
    ''' at 1, the two default columns from InitColumn bring it to 3, so the first column added from
    ''' the menu is named with 4.
    ''' </summary>
    <ProtoMember(103)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Private Property NextColumnNumber As Integer = 1
    ''' <summary>
    ''' Persisted as a field; the menu toggle only flips it, and in this file the row appearance
    ''' follows it only when AfterDeserialization runs.
    ''' </summary>
    <ProtoMember(104, IsRequired:=False)>
    Private _TransparentCells As Boolean
    ''' <summary>
    ''' Value-to-color rules per column name; RowCellStyle asks the entry for the cell's value and
    ''' paints the returned color on the background or the text, as BackColorByConditions decides.
    ''' </summary>
    <ProtoMember(105, IsRequired:=False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public Conditions As Dictionary(Of String, ConditionsBase) = New Dictionary(Of String, ConditionsBase)
    ''' <summary>
    ''' Kept on the control so the formula is persisted through RowFilterFormula (field 106) even
    ''' though ExprTable is the one that evaluates it.
    ''' </summary>
    Private _RowFilterFormula As String = String.Empty
    ''' <summary>
    ''' Format strings per column name; CustomDrawCell uses them for Date, Integer and Double cells
    ''' only.
    ''' </summary>
    <ProtoMember(108, IsRequired:=False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public TextPattern As Dictionary(Of String, String) = New Dictionary(Of String, String)
    ''' <summary>
    ''' Fixed background colors per column name, stored as ARGB integers from Color.ToArgb and
    ''' rebuilt with Color.FromArgb when drawn or shown in the designer.
    ''' </summary>
    <ProtoMember(109, IsRequired:=False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public ColumnColors As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Per column name, True sends the condition color to the cell background and False to the text
    ''' color; RowCellStyle reads it for every column that has a Conditions entry.
    ''' </summary>
    <ProtoMember(110, IsRequired:=False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Private BackColorByConditions As Dictionary(Of String, Boolean) = New Dictionary(Of String, Boolean)
    ''' <summary>
    ''' Set on a left press over the grid and cleared on any release.
    ''' </summary>
    Private MouseBtnLeftDown As Boolean = False
#End Region

#Region "Public Data"
    ''' <summary>
    ''' The grid column the designer and the remove item act on. It is set by a right-click on a
    ''' header, or by the add and init methods just before they call DesignerRun, and those methods
    ''' dereference it, so it must be set first.
    ''' </summary>
    Public ContextMenuColumn As GridColumn
#End Region

#Region "Properties"
    ''' <summary>
    ''' Builds diagnostic text from the GUID, the row filter and the table's own trace text; any
    ''' failure, such as ExprTable being Nothing, is logged and the fixed fallback text is returned
    ''' instead.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overrides ReadOnly Property TraceString As String
        Get
            Try
                Return wellevex.Tracing.Trace.CreateString("Table ",
                                           WallboardControlGUID,
                                           Environment.NewLine,
                                           "WBData Table RowFilter: ",
                                           ExprTable.RowFilterFormula,
                                           Environment.NewLine,
                                           Me.ExprTable.TraceString)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return "Table: error"
        End Get
    End Property

    ''' <summary>
    ''' Assigning the table also points its Control back to this instance, so the value must not be
    ''' Nothing.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ExprTable As ExpressionTable
        Get
            Return _ExprTable
        End Get
        Set(ByVal value As ExpressionTable)
            _ExprTable = value
            ExprTable.Control = Me
        End Set
    End Property

    ''' <summary>
    ''' Integer form of TableType for protobuf-net; setting it runs the TableType setter and so
    ''' builds a fresh, empty ExprTable. protobuf-net writes members in ascending field order, so on
    ''' reading this key 100 is applied before Columns (101) and RowFilterFormula (106), which both
    ''' need the table.
    ''' </summary>
    <ProtoMember(100)>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Private Property TableType_INT As Integer
        Get
            Return CInt(TableType)
        End Get
        Set(ByVal value As Integer)
            TableType = CType(value, GeneralEnums.TableType)
        End Set
    End Property


    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property TableType As GeneralEnums.TableType
        Get
            Return _tableType
        End Get
        Set(ByVal value As GeneralEnums.TableType)
            _tableType = value
            ' Each known type replaces ExprTable with a new, empty table of the matching row type,
            ' so any columns on the previous table are gone. A value without a branch keeps the
            ' current table.
            Select Case _tableType
                Case = GeneralEnums.TableType.Alarm
                    ExprTable = New ExpressionTable(Of AlarmSystem.Struct_Alarm)(ToString())
                Case = GeneralEnums.TableType.Skill
                    ExprTable = New ExpressionTable(Of GeneralDefinitions.Struct_Skill)(ToString())
                Case = GeneralEnums.TableType.Agent
                    ExprTable = New ExpressionTable(Of GeneralDefinitions.Struct_Agent)(ToString())
                Case = GeneralEnums.TableType.Language
                    ExprTable = New ExpressionTable(Of GeneralDefinitions.Struct_Language)(ToString())
                Case = GeneralEnums.TableType.Conversation
                    ExprTable = New ExpressionTable(Of GeneralDefinitions.Struct_Conversation)(ToString())
                Case GeneralEnums.TableType.ConversationState
                    ExprTable = New ExpressionTable(Of GeneralEnums.ConversationState)(ToString())
                Case GeneralEnums.TableType.ConversationType
                    ExprTable = New ExpressionTable(Of ConversationType)(ToString())
                Case GeneralEnums.TableType.TimeStamp
                    ExprTable = New ExpressionTable(Of TimeStamp)(ToString())
                Case GeneralEnums.TableType.Histogram
                    ExprTable = New ExpressionTable(Of Bin)(ToString())
            End Select
            ' The header is set on whichever table is current after the Select, including one kept
            ' from before.
            ExprTable.TraceHeader = "WBData Table "
        End Set
    End Property

    ''' <summary>
    ''' Column name to expression text map, used as the persisted form of the table's columns.
    ''' </summary>
    <ProtoMember(101)>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Columns As Dictionary(Of String, String)
        Get
            Dim retval As Dictionary(Of String, String) = New Dictionary(Of String, String)
            If ExprTable IsNot Nothing Then
                For Each col As ExpressionColumn In ExprTable.Columns
                    retval.Add(col.ColumnName, col.ExpressionString)
                Next
            End If
            ' An empty table yields Nothing rather than an empty dictionary.
            If retval.Count > 0 Then
                Return retval
            End If
            Return Nothing
        End Get
        Set(value As Dictionary(Of String, String))
            ' Pairs are added to the current table; with no table yet the incoming pairs are
            ' dropped, which is why TableType (field 100) has to be applied first.
            If ExprTable IsNot Nothing Then
                For Each kvp As KeyValuePair(Of String, String) In value
                    ExprTable.AddColumn(kvp.Key, kvp.Value)
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Detaching the grid first keeps it from showing the table while it is rebound and recompiled.
    ''' After this method the grid stays empty until UpdateData assigns the table again.
    ''' </summary>
    Public Overrides Sub CompileExpression()

        GridControl1.DataSource = Nothing

        If ExprTable IsNot Nothing Then

            ' Order matters: data is bound before the column formulas are compiled, and the row
            ' filter is compiled last.
            ExprTable.BindData(Me.filteredWallboardData)
            ExprTable.Compile()
            ExprTable.CompileRowFilterFormula()

            ' Chooses a sort mode from each expression column's data type: numbers, dates and time
            ' spans sort by value, everything else by displayed text. Grid columns with no
            ' expression column of the same name are left as they are.
            For Each GridColumn As GridColumn In GridView1.Columns

                If ExprTable.ExprColumn(GridColumn.Name) IsNot Nothing Then

                    Select Case (ExprTable.ExprColumn(GridColumn.Name).DataType)

                        Case GetType(Short), GetType(Integer), GetType(Long), GetType(Single), GetType(Double), GetType(Date), GetType(TimeSpan)

                            GridColumn.SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
                        Case Else

                            GridColumn.SortMode = DevExpress.XtraGrid.ColumnSortMode.DisplayText

                    End Select

                End If

            Next

            ' This loop runs after the type-based one, so every column ends with sorting allowed
            ' and the Value sort mode.
            For Each GridColumn As GridColumn In GridView1.Columns

                GridColumn.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.True
                GridColumn.SortMode = DevExpress.XtraGrid.ColumnSortMode.Value

            Next
        End If

    End Sub

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property TransparentCells() As Boolean
        Get
            Return _TransparentCells
        End Get
        Set(ByVal value As Boolean)
            _TransparentCells = value
        End Set
    End Property

    ''' <summary>
    ''' Persisted row filter; the setter also pushes the text to the current table when there is
    ''' one.
    ''' </summary>
    <ProtoMember(106, IsRequired:=False)>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property RowFilterFormula As String
        Get
            Return _RowFilterFormula
        End Get
        Set(ByVal value As String)
            _RowFilterFormula = value
            If ExprTable IsNot Nothing Then
                ExprTable.RowFilterFormula = _RowFilterFormula
            End If
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Recomputes the table on the calling thread, then marshals only the DataSource assignment to
    ''' the UI thread through InvokeIfRequired. Reassigning the source on each call makes the grid
    ''' pick up the new rows. Failures at either level are logged, not thrown.
    ''' </summary>
    Public Overrides Sub UpdateData()
        Try
            If ExprTable IsNot Nothing Then

                ExprTable.ParallelUpdateData()

                Me.InvokeIfRequired(Sub()
                                        Try
                                            GridControl1.DataSource = ExprTable
                                        Catch ex As Exception
                                            Trace.Error(ex)
                                        End Try
                                    End Sub)

            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Raises this control's own GiveFeedback event for drags that start on the inner grid, so
    ''' listeners attached to the control see them.
    ''' </summary>
    Private Sub GridControl_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles GridControl1.GiveFeedback
        MyBase.OnGiveFeedback(e)
    End Sub

    ''' <summary>
    ''' Presses on the inner grid are recorded and then raised as this control's own MouseDown, so
    ''' code attached to the control gets them even though the grid covers it.
    ''' </summary>
    Private Sub GridControl_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GridControl1.MouseDown

        Try
            If e.Button = MouseButtons.Left Then
                MouseBtnLeftDown = True
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        MyBase.OnMouseDown(e)
    End Sub

    ''' <summary>
    ''' The flag is cleared for any button, and the release is raised again as this control's
    ''' MouseUp.
    ''' </summary>
    Private Sub GridControl_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GridControl1.MouseUp
        Try
            MouseBtnLeftDown = False
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        MyBase.OnMouseUp(e)
    End Sub

    Public Overrides Sub ShowWizard()

        Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Column editing is offered only when the parent's Name is one of the four listed containers;
    ''' anywhere else the grid's menu is cancelled. A Nothing parent throws here and is only logged.
    ''' </summary>
    Private Sub GridView_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles GridView1.PopupMenuShowing
        Try
            ' Closes the control's own bar popup first so two menus are never open at once.
            ControlPopupMenu.HidePopup()

            Dim gv As GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
            Dim info As GridHitInfo = gv.CalcHitInfo(e.Point)

            If (Parent.Name = "WallboardComponentsPanel") Or (Parent.Name = "WallboardLayoutPanel") Or (Parent.Name = "LayoutControl") Or (Parent.Name = "TestForm") Then
                ' Only a right-click on a column header adds the Remove and Designer entries, and
                ' the clicked column is remembered for those handlers.
                If info.InColumn Then
                    ContextMenuColumn = info.Column
                    Dim Menu As GridViewMenu = CType(e.Menu, GridViewMenu)
                    Dim DXMenuItem As DXMenuItem = Nothing
                    DXMenuItem = New DXMenuItem(Localizer.Localize("ColumnRemove"), New EventHandler(AddressOf DeleteClicked))
                    Menu.Items.Add(DXMenuItem)
                    DXMenuItem = New DXMenuItem(Localizer.Localize("ColumnDesigner"), New EventHandler(AddressOf DesignerClicked))
                    Menu.Items.Add(DXMenuItem)

                    ' The bar popup's items are hidden so that only the grid's header menu offers
                    ' column actions.
                    MenuDelete.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                    MenuDesigner.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                    AddColumnItem.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                    FontSizeItem.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                    RowFilterFormulaItem.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                    TransparentCellsItem.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                End If
            Else
                If e.Menu IsNot Nothing Then
                    e.Allow = False
                    e.Menu.HidePopup()
                End If
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only flips the persisted flag and closes the popup; no row appearance is changed here.
    ''' </summary>
    Private Sub TransperencyClicked(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles TransparentCellsItem.ItemClick
        TransparentCells = Not TransparentCells

        ControlPopupMenu.HidePopup()
    End Sub

    Private Sub DesignerClicked(ByVal sender As Object, ByVal e As EventArgs)
        DesignerRun(True)
    End Sub

    ''' <summary>
    ''' With Show False the dialog is never displayed and its initial values are applied as if OK
    ''' were pressed; AddNameColumn and AddCountColumn use this. Flow: preload the dialog with the
    ''' column's current pattern, color mode and fixed color, then on acceptance drop all settings
    ''' under the old name, rename the expression and grid column, recompile, and store the new
    ''' settings under the new name.
    ''' </summary>
    Private Sub DesignerRun(ByVal Show As Boolean)
        Try

            Dim cdForm As Column_Designer = New Column_Designer(Me)

            ' Preloading is keyed by FieldName, the name the settings dictionaries use.
            If Me.TextPattern IsNot Nothing Then
                If TextPattern.ContainsKey(ContextMenuColumn.FieldName) Then
                    cdForm.FormatPattern = TextPattern(ContextMenuColumn.FieldName)
                End If
            End If

            ' The two checkboxes carry one stored Boolean: True checks the by-ranges box and False
            ' the plain background color box.
            If BackColorByConditions.ContainsKey(ContextMenuColumn.FieldName) Then
                cdForm.BackgroundColorCB.Checked = Not BackColorByConditions(ContextMenuColumn.FieldName)
                cdForm.BackgroundColorByRangesCB.Checked = BackColorByConditions(ContextMenuColumn.FieldName)
            End If

            If ColumnColors IsNot Nothing Then
                If ColumnColors.ContainsKey(ContextMenuColumn.FieldName) Then
                    cdForm.BackgroundColor = Color.FromArgb(ColumnColors(ContextMenuColumn.FieldName))
                End If
            End If

            ' OrElse short-circuits, so with Show False ShowDialog is not called at all.
            If Not Show OrElse cdForm.ShowDialog = DialogResult.OK Then

                ' The dialog's column name becomes the new key everywhere. For example, renaming
                ' "Column 4" to "Waiting" removes the "Column 4" entries and stores the new ones
                ' under "Waiting".
                Dim ConditionName As String = cdForm.ColumnName

                ' Fetched while the grid column still carries the old FieldName; after the renames
                ' below this lookup would miss.
                Dim ExprColumn As ExpressionColumn = ExprTable.ExprColumn(ContextMenuColumn.FieldName)

                If Me.Conditions IsNot Nothing Then
                    If Me.Conditions.ContainsKey(ContextMenuColumn.FieldName) Then
                        Me.Conditions.Remove(ContextMenuColumn.FieldName)
                    End If
                End If

                If Me.TextPattern IsNot Nothing Then
                    If Me.TextPattern.ContainsKey(ContextMenuColumn.FieldName) Then
                        Me.TextPattern.Remove(ContextMenuColumn.FieldName)
                    End If
                End If

                If ColumnColors IsNot Nothing Then

                    If ColumnColors.ContainsKey(ContextMenuColumn.FieldName) Then

                        ColumnColors.Remove(ContextMenuColumn.FieldName)

                    End If
                End If

                ' After this removal the key is absent, so the guarded Add further down always
                ' records the dialog's current choice.
                If BackColorByConditions.ContainsKey(cdForm.ColumnName) Then

                    BackColorByConditions.Remove(ConditionName)

                End If

                ' The expression, its name and its caption change together, and the grid column's
                ' Name and FieldName must match them because the draw and style handlers look
                ' expression columns up by the grid column's Name.
                ExprColumn.ExpressionString = cdForm.Formula
                ExprColumn.ColumnName = ConditionName
                ExprColumn.Caption = ConditionName
                ContextMenuColumn.Name = ConditionName
                ContextMenuColumn.FieldName = ConditionName
                ContextMenuColumn.Caption = ConditionName

                ' Recompiling here applies the new formula and also detaches the grid's data
                ' source, so new values appear only after the next UpdateData.
                CompileExpression()

                If Me.TextPattern IsNot Nothing Then
                    ' Add throws if the new name already has a pattern, for instance when another
                    ' column already uses it; the outer handler then logs the error and the
                    ' remaining steps are skipped.
                    Me.TextPattern.Add(ConditionName, cdForm.FormatPattern)
                End If

                If ColumnColors IsNot Nothing Then

                    ' A fixed color is stored only when the plain background color box is checked;
                    ' otherwise the column keeps no fixed color.
                    If cdForm.BackgroundColorCB.Checked Then

                        ColumnColors.Add(ConditionName, cdForm.BackgroundColor.ToArgb)

                    End If
                End If

                If Not BackColorByConditions.ContainsKey(ConditionName) Then
                    BackColorByConditions.Add(ConditionName, cdForm.BackgroundColorByRangesCB.Checked)
                End If

                ' The editor's generic type is matched exactly with GetType equality, and each
                ' branch reads its typed Conditions and stores it as ConditionsBase under the new
                ' name. Supporting another condition value type needs its own branch here, and an
                ' enum also needs a case in CastEnum.
                If cdForm.ConditionsEditor IsNot Nothing Then
                    Dim ConditionsType As Type = cdForm.ConditionsEditor.GetType
                    If ConditionsType = GetType(ConditionsEditor(Of Date)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of Date)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of TimeSpan)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of TimeSpan)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of Integer)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of Integer)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of Double)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of Double)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of Boolean)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of Boolean)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of String)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of String)).Conditions, ConditionsBase)

                    ElseIf ConditionsType = GetType(ConditionsEditor(Of AlarmSystem.AlarmConsumer)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of AlarmSystem.AlarmConsumer)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of AlarmSystem.AlarmState)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of AlarmSystem.AlarmState)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of AlarmSystem.PerformanceIndicatorType)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of AlarmSystem.PerformanceIndicatorType)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.AgentErrorType)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.AgentErrorType)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.IntrusionMode)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.IntrusionMode)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.ChannelType)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.ChannelType)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.ConversationState)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.ConversationState)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of ConversationType)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of ConversationType)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of SwyxWareRelated.ChannelState)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of SwyxWareRelated.ChannelState)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.MediastreamMode)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.MediastreamMode)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.DTMFMode)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.DTMFMode)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.OutboundContactState)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.OutboundContactState)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.OutboundConversationSuccessState)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.OutboundConversationSuccessState)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.PbxType)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.PbxType)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.PickMode)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.PickMode)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.ServerState)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.ServerState)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of wellevex.ServerType)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of wellevex.ServerType)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.SpecialActivity)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.SpecialActivity)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of SwyxWareRelated.DisconnectReason)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of SwyxWareRelated.DisconnectReason)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.TransferState)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.TransferState)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.VirtualQueueMode)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.VirtualQueueMode)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.CTIState)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.CTIState)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.PBXLoginMode)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.PBXLoginMode)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.SkillQualificationType)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.SkillQualificationType)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.SpecialConversationAttachedDataType)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.SpecialConversationAttachedDataType)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.SpecialPhoneClass)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.SpecialPhoneClass)).Conditions, ConditionsBase)
                    ElseIf ConditionsType = GetType(ConditionsEditor(Of GeneralEnums.SpecialVIPClass)) Then
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of GeneralEnums.SpecialVIPClass)).Conditions, ConditionsBase)
                    Else
                        Conditions(ConditionName) = CType(CType(cdForm.ConditionsEditor, ConditionsEditor(Of String)).Conditions, ConditionsBase)
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The grid column is found through the FieldName indexer, and then the expression column of
    ''' the same name is removed from the table.
    ''' </summary>
    Private Sub DeleteClicked(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ControlPopupMenu.HidePopup()

            GridView1.Columns.Remove(GridView1.Columns(ContextMenuColumn.FieldName))
            ExprTable.RemoveColumn(ContextMenuColumn.FieldName)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The chosen font is applied to both rows and headers so they keep the same size.
    ''' </summary>
    Private Sub FontSizeTtem_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles FontSizeItem.ItemClick

        Try
            ControlPopupMenu.HidePopup()

            Dim fs As ColumnFontSizeSelector = New ColumnFontSizeSelector

            fs.MyFont = GridView1.Appearance.Row.Font

            If SharedFunctions.ShowDialog(fs) = DialogResult.OK Then
                GridView1.Appearance.Row.Font = fs.MyFont
                GridView1.Appearance.HeaderPanel.Font = fs.MyFont
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    Private Sub AddColumnItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles AddColumnItem.ItemClick

        Try
            ControlPopupMenu.HidePopup()
            ' The table is cleared before the new column is added.
            ExprTable.Clear()
            ' In Visual Basic "+" binds tighter than "&", so the number is added first: with
            ' NextColumnNumber at 3 the name is the localized word for column, a space and 4, and
            ' the counter then becomes 4.
            Dim ColumnName = Localizer.Localize("Column") & " " & NextColumnNumber + 1

            ExprTable.AddColumn(ColumnName, "")

            GridView1.Columns.AddVisible(ColumnName)

            NextColumnNumber = NextColumnNumber + 1

            ' The new column becomes the context column, so the designer opened next edits it; if
            ' the dialog is cancelled, the column stays with an empty expression.
            ContextMenuColumn = GridView1.Columns.Item(ColumnName)

            DesignerRun(True)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The editor works directly on ExprTable.RowFilterFormula. OK copies the result into the
    ''' persisted property, and cancel writes back the text saved before the dialog opened.
    ''' Exceptions from the dialog are not caught here.
    ''' </summary>
    Private Sub RowFilterFormulaItem_Click(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles RowFilterFormulaItem.ItemClick

        ControlPopupMenu.HidePopup()

        Dim RFF = New RowFormulaEdit(ExprTable)

        Dim LastExpr As String = ExprTable.RowFilterFormula
        If RFF.ShowDialog = DialogResult.OK Then
            RowFilterFormula = ExprTable.RowFilterFormula
        Else
            ExprTable.RowFilterFormula = LastExpr
        End If

    End Sub

    ''' <summary>
    ''' Replaces the table's columns with the two default ones, a name column followed by a count
    ''' column; each add runs the designer silently and so recompiles.
    ''' </summary>
    Public Sub InitColumn()
        Try
            ExprTable.Clear()
            AddNameColumn()
            AddCountColumn()

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The column is named after the table type, for example "Agent". Enum-based tables use "row",
    ''' the row value itself, as the expression, while record tables read their Name member.
    ''' </summary>
    Private Sub AddNameColumn()
        Dim ColumnName = TableType.ToString
        ExprTable.AddColumn(ColumnName, "")
        Dim ExprColumn As ExpressionColumn = ExprTable.ExprColumn(ColumnName)
        ExprColumn.ColumnName = ColumnName
        ExprColumn.Caption = ColumnName

        If TableType = GeneralEnums.TableType.ConversationType Then
            ExprColumn.ExpressionString = "row"
        ElseIf TableType = GeneralEnums.TableType.ConversationState Then
            ExprColumn.ExpressionString = "row"
            ' For conversation states the filter keeps the Alerting, Connected and Waiting rows at
            ' all times and any other state only while its count is above zero.
            RowFilterFormula = "row =""Alerting"" or row = ""Connected"" or row = ""Waiting"" or ConversationStatistics.Count(row) > 0"

        Else
            ExprColumn.ExpressionString = "Name"
        End If
        ' Each default column raises the counter, so after InitColumn it is two higher than
        ' before.
        NextColumnNumber = NextColumnNumber + 1

        GridView1.Columns.AddVisible(ColumnName)

        GridView1.Columns(ColumnName).Caption = Localizer.Localize(TableType)

        ContextMenuColumn = GridView1.Columns.Item(ColumnName)

        ' Applies the designer's initial values without showing the dialog, which stores the
        ' column's settings and recompiles.
        DesignerRun(False)
    End Sub

    ''' <summary>
    ''' For the two enum-based tables the count comes from ConversationStatistics.Count for the row
    ''' value; the conversation-state row filter is set again here with the same text as in
    ''' AddNameColumn.
    ''' </summary>
    Private Sub AddCountColumn()
        Dim ColumnName = "Count".ToString
        ExprTable.AddColumn(ColumnName, "")
        Dim ExprColumn As ExpressionColumn = ExprTable.ExprColumn(ColumnName)
        ExprColumn.ColumnName = ColumnName
        ExprColumn.Caption = ColumnName

        If TableType = GeneralEnums.TableType.ConversationType Then
            ExprColumn.ExpressionString = "ConversationStatistics.Count(row)"
        ElseIf TableType = GeneralEnums.TableType.ConversationState Then
            ExprColumn.ExpressionString = "ConversationStatistics.Count(row)"
            RowFilterFormula = "row =""Alerting"" or row = ""Connected"" or row = ""Waiting"" or ConversationStatistics.Count(row) > 0"

        Else
            ExprColumn.ExpressionString = "Name"
        End If
        NextColumnNumber = NextColumnNumber + 1

        GridView1.Columns.AddVisible(ColumnName)

        GridView1.Columns(ColumnName).Caption = Localizer.Localize(TableType)

        ContextMenuColumn = GridView1.Columns.Item(ColumnName)

        DesignerRun(False)
    End Sub

    ''' <summary>
    ''' On load no cells stay selected and the grid background is transparent. When the parent's
    ''' Name is empty, the grid is locked against moving, filtering, grouping, hiding, row sizing
    ''' and sorting, while column resizing stays allowed. A Nothing parent is logged.
    ''' </summary>
    Private Sub WallboardTableControl_Load(sender As Object, e As EventArgs) Handles Me.Load

        Try

            For Each cell As GridCell In GridView1.GetSelectedCells
                GridView1.UnselectCell(cell)
            Next

            GridControl1.BackColor = Color.Transparent

            If Parent.Name = "" Then

                GridView1.OptionsCustomization.AllowColumnMoving = False
                GridView1.OptionsCustomization.AllowColumnResizing = True
                GridView1.OptionsCustomization.AllowFilter = False
                GridView1.OptionsCustomization.AllowGroup = False
                GridView1.OptionsCustomization.AllowQuickHideColumns = False
                GridView1.OptionsCustomization.AllowRowSizing = False
                GridView1.OptionsCustomization.AllowSort = False

            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Only inside a parent named "LayoutControl" is the localized table kind drawn over the empty
    ''' grid as a placeholder; unknown types show the localized "N.N" text.
    ''' </summary>
    Private Sub GridView_CustomDrawEmptyForeground(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomDrawEventArgs) Handles GridView1.CustomDrawEmptyForeground

        Try

            If Not Parent Is Nothing Then
                If Parent.Name = "LayoutControl" Then
                    Dim gr As Graphics = GridView1.GridControl.CreateGraphics()
                    Dim text As String = String.Empty


                    Select Case TableType
                        Case GeneralEnums.TableType.Skill
                            text = Localizer.Localize("Skill")
                        Case GeneralEnums.TableType.Agent
                            text = Localizer.Localize("Agent")
                        Case GeneralEnums.TableType.Language
                            text = Localizer.Localize("Language")
                        Case GeneralEnums.TableType.Conversation
                            text = Localizer.Localize("Conversation")
                        Case GeneralEnums.TableType.TimeStamp
                            text = Localizer.Localize("Time")
                        Case GeneralEnums.TableType.Alarm
                            text = Localizer.Localize("Alarm")
                        Case GeneralEnums.TableType.ConversationState
                            text = Localizer.Localize("ConversationState")
                        Case GeneralEnums.TableType.ConversationType
                            text = Localizer.Localize("ConversationType")
                        Case GeneralEnums.TableType.Histogram
                            text = Localizer.Localize("Histogram")
                        Case Else
                            text = Localizer.Localize("N.N")
                    End Select

                    Dim sampleFont As Font

                    sampleFont = GridView1.Appearance.HeaderPanel.Font
                    ' The text is drawn in the header font at the location from
                    ' NoMatchesFoundBounds, in black regardless of the grid's colors.
                    e.Graphics.DrawString(text, sampleFont, Brushes.Black, NoMatchesFoundBounds(e.Bounds, text).Location)

                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Measures the text with a Graphics from the grid's window handle; any failure is logged and a
    ''' 10 by 10 size is returned so callers still get a usable box.
    ''' </summary>
    Private Function GetStringSize(ByVal s As String, ByVal font As Font) As Size
        Try
            Dim niceGraphics As Graphics = Graphics.FromHwnd(GridControl1.Handle)
            Return niceGraphics.MeasureString(s, font).ToSize()
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return New Size(10, 10)
    End Function

    ''' <summary>
    ''' Centers the measured default-font text horizontally within the width and places it 10 pixels
    ''' below the top of the bounds; bounds.X is not added. For a width of 401 and a text 100 wide,
    ''' (401 - 100) / 2 = 150.5, which CInt rounds to even, giving 150.
    ''' </summary>
    Private Function NoMatchesFoundBounds(ByVal bounds As Rectangle, ByVal Text As String) As Rectangle
        Try

            Dim f As Font = DevExpress.Utils.AppearanceObject.DefaultFont
            Dim s As Size = GetStringSize(Text, f)

            Dim hPos = CInt((bounds.Width - s.Width) / 2)
            Dim vPos = bounds.Y + 10

            Return New Rectangle(New Point(hPos, vPos), s)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        ' On failure an empty rectangle at the origin is returned.
        Return New Rectangle(New Point(0, 0), New Size(0, 0))
    End Function

    ''' <summary>
    ''' Scales the fonts only when the grandparent is named "Wallboard", using the width ratio to
    ''' OrgSize. For example, OrgSize 400 wide resized to 600 gives a factor of 1.5, so a 10-point
    ''' row font becomes 15 point; OrgSize then becomes 600, so the next resize scales from the new
    ''' size.
    ''' </summary>
    Private Sub WallboardTableControl_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SizeChanged
        Try

            If Parent IsNot Nothing AndAlso Parent.Parent IsNot Nothing Then

                If Parent.Parent.Name = "Wallboard" Then

                    ' For a Size, Nothing converts to the zero size, so both tests catch an unset
                    ' OrgSize; returning here also avoids dividing by a zero width.
                    If OrgSize = Nothing OrElse OrgSize = New Size(0, 0) Then Return

                    Dim zoomfactor As Double = Size.Width / OrgSize.Width

                    GridView1.Appearance.Row.Font = New Font(GridView1.Appearance.Row.Font.FontFamily, CSng(GridView1.Appearance.Row.Font.Size * zoomfactor), GridView1.Appearance.Row.Font.Style)
                    GridView1.Appearance.HeaderPanel.Font = New Font(GridView1.Appearance.HeaderPanel.Font.FontFamily, CSng(GridView1.Appearance.HeaderPanel.Font.Size * zoomfactor), GridView1.Appearance.HeaderPanel.Font.Style)

                    OrgSize = Me.Size
                End If
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the grid layout into ByteArray on the UI thread, so the layout is persisted with the
    ''' other ProtoMember fields; it has to run before the control is serialized.
    ''' </summary>
    Public Overrides Sub BeforeSerialization()
        Try
            Me.InvokeIfRequired(Sub()
                                    Dim stream As New MemoryStream()
                                    stream.Position = 0
                                    Using stream
                                        GridView1.SaveLayoutToStream(stream, Nothing)
                                        ByteArray = stream.ToArray()
                                    End Using
                                End Sub)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' After reading, this restores the grid layout from ByteArray, turns sorting back on for every
    ''' restored column, applies the transparency flag to even and odd rows, and rescales fonts
    ''' through the resize handler. It runs on the UI thread.
    ''' </summary>
    Public Overrides Sub AfterDeserialization()
        Try

            Me.InvokeIfRequired(Sub()

                                    If ByteArray IsNot Nothing AndAlso ByteArray.Length > 0 Then
                                        GridView1.RestoreLayoutFromStream(New MemoryStream(ByteArray) With {
                                                                     .Position = 0}, Nothing)

                                        For Each GridColumn As GridColumn In GridView1.Columns

                                            GridColumn.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.True

                                        Next

                                    End If

                                    ' Both row kinds get a transparent background with
                                    ' UseBackColor on. The fore color is also set transparent, but
                                    ' UseForeColor is off, so the text keeps its normal color.
                                    If TransparentCells Then
                                        GridView1.Appearance.EvenRow.BackColor = Color.Transparent
                                        GridView1.Appearance.EvenRow.ForeColor = Color.Transparent
                                        GridView1.Appearance.EvenRow.BackColor2 = Color.Transparent
                                        GridView1.Appearance.EvenRow.Options.UseBackColor = True
                                        GridView1.Appearance.EvenRow.Options.UseForeColor = False

                                        GridView1.Appearance.OddRow.BackColor = Color.Transparent
                                        GridView1.Appearance.OddRow.ForeColor = Color.Transparent
                                        GridView1.Appearance.OddRow.BackColor2 = Color.Transparent
                                        GridView1.Appearance.OddRow.Options.UseBackColor = True
                                        GridView1.Appearance.OddRow.Options.UseForeColor = False

                                    Else
                                        ' Turning transparency off resets even and odd row
                                        ' appearance to the defaults.
                                        GridView1.Appearance.EvenRow.Reset()
                                        GridView1.Appearance.OddRow.Reset()
                                    End If

                                    ' Called with Nothing arguments only to rescale fonts to the
                                    ' restored size; the handler ignores its arguments.
                                    WallboardTableControl_Resize(Nothing, Nothing)

                                End Sub)

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the cell's display text from the expression column's data type; the DirectCast needs
    ''' ExpressionColumn to be a DataColumn. Nothing, DBNull or any exception yields an empty text.
    ''' </summary>
    Private Sub GridView1_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles GridView1.CustomDrawCell
        Try
            Dim CellTypeSrc As Type = DirectCast(Me.ExprTable.ExprColumn(e.Column.Name), DataColumn).DataType

            If e.CellValue IsNot Nothing AndAlso Not IsDBNull(e.CellValue) Then

                If CellTypeSrc.IsEnum Then

                    ' Enum values are localized through CastEnum, which returns Nothing for enum
                    ' types it has no case for.
                    e.DisplayText = CastEnum(e.CellValue, CellTypeSrc)

                ElseIf CellTypeSrc Is GetType(Boolean) Then

                    e.DisplayText = Localizer.Localize(CBool(e.CellValue))
                    ' Boolean columns also get a plain text editor, so the localized text is shown
                    ' instead of a check editor.
                    e.Column.ColumnEdit = New RepositoryItemTextEdit()

                ElseIf CellTypeSrc Is GetType(TimeSpan) Then

                    e.DisplayText = Localizer.Localize(CType(e.CellValue, TimeSpan))

                ElseIf CellTypeSrc Is GetType(Bin) Then

                    ' A Bin shows its bounds in seconds, with Integer.MaxValue as the open top:
                    ' Lower 30 and Upper 60 give "30s - 60s", and Lower 300 with Upper
                    ' Integer.MaxValue gives "300s - Inf".
                    Dim B As Bin = CType(e.CellValue, Bin)
                    Dim str As String = String.Empty

                    str = str & B.Lower & "s"
                    str = str & " - "
                    str = str & If(B.Upper = Integer.MaxValue, "Inf", B.Upper & "s")

                    e.DisplayText = str

                ElseIf CellTypeSrc Is GetType(Date) Then
                    ' Dates use the column's pattern when one exists and the localizer's default
                    ' date format otherwise.
                    If TextPattern.ContainsKey(e.Column.Name) Then
                        e.DisplayText = Localizer.Localize(CDate(e.CellValue), TextPattern(e.Column.Name))
                    Else
                        e.DisplayText = Localizer.Localize(CDate(e.CellValue))
                    End If
                ElseIf CellTypeSrc Is GetType(Integer) Then

                    ' Integer and Double cells change only when a pattern exists; without one the
                    ' grid's own text stays.
                    If TextPattern.ContainsKey(e.Column.Name) Then
                        e.DisplayText = CInt(e.CellValue).ToString(TextPattern(e.Column.Name))
                    End If

                ElseIf CellTypeSrc Is GetType(Double) Then

                    If TextPattern.ContainsKey(e.Column.Name) Then
                        e.DisplayText = CDbl(e.CellValue).ToString(TextPattern(e.Column.Name))
                    End If

                Else
                    ' Any other type, including Short, Long and Single, shows its plain ToString
                    ' text.
                    e.DisplayText = e.CellValue.ToString
                End If

            Else
                e.DisplayText = String.Empty

            End If

        Catch ex As Exception
            Trace.Error(ex)
            e.DisplayText = String.Empty

        End Try

    End Sub

    ''' <summary>
    ''' Boolean, time span and date cells are right-aligned; all other types keep the grid's default
    ''' alignment.
    ''' </summary>
    Private Sub GridView1_RowCellDefaultAlignment(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellAlignmentEventArgs) Handles GridView1.RowCellDefaultAlignment
        Try

            Dim CellTypeSrc As Type = DirectCast(Me.ExprTable.ExprColumn(e.Column.Name), DataColumn).DataType

            Select Case CellTypeSrc

                Case GetType(Boolean), GetType(TimeSpan), GetType(Date)

                    e.HorzAlignment = DevExpress.Utils.HorzAlignment.Far

                Case GetType(Date)

                    e.HorzAlignment = DevExpress.Utils.HorzAlignment.Far

                Case GetType(Integer)

                Case GetType(Double)

                Case Else

            End Select

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' BeginUpdate is paired with EndUpdate in Finally, so the view is never left in update mode
    ''' even when styling fails. Only non-Nothing values are styled.
    ''' </summary>
    Private Sub GridView1_RowCellStyle(ByVal sender As Object, ByVal e As RowCellStyleEventArgs) Handles GridView1.RowCellStyle
        Try
            GridView1.BeginUpdate()
            Try
                Dim CellTypeSrc As Type = DirectCast(Me.ExprTable.ExprColumn(e.Column.Name), DataColumn).DataType
                If e.CellValue IsNot Nothing Then
                    e.Column.ColumnEdit = New RepositoryItemTextEdit()

                    ' A condition color is applied only when ColorOf returns a non-empty color,
                    ' and the BackColorByConditions entry for the column must exist. DesignerRun
                    ' stores both for a column; a missing entry throws and is logged by the inner
                    ' handler.
                    If Conditions.ContainsKey(e.Column.Name) Then
                        Dim GetColor As Color = Conditions(e.Column.Name).ColorOf(e.CellValue)

                        If GetColor <> Nothing Then
                            If BackColorByConditions(e.Column.Name) Then
                                e.Column.AppearanceCell.Reset()
                                e.Appearance.BackColor = GetColor
                            Else
                                e.Column.AppearanceCell.Reset()
                                e.Appearance.ForeColor = GetColor

                            End If
                        End If
                    End If
                    ' Runs after the condition step, so a fixed column color replaces any
                    ' condition background on the same cell.
                    If ColumnColors.ContainsKey(e.Column.Name) Then
                        e.Column.AppearanceCell.Reset()
                        e.Appearance.BackColor = Color.FromArgb(ColumnColors(e.Column.Name))
                    End If
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        Finally
            GridView1.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Converts the boxed value to Integer and then to the concrete enum so the matching Localizer
    ''' overload is chosen. Enum types without a case, and any conversion failure, return Nothing.
    ''' </summary>
    Private Function CastEnum(ByVal Value As Object, ByVal Type As Type) As String

        Try

            Select Case Type
                Case GetType(AlarmSystem.AlarmConsumer)
                    Return Localizer.Localize(CType(CInt(Value), AlarmSystem.AlarmConsumer))
                Case GetType(AlarmSystem.AlarmState)
                    Return Localizer.Localize(CType(CInt(Value), AlarmSystem.AlarmState))
                Case GetType(AlarmSystem.PerformanceIndicatorType)
                    Return Localizer.Localize(CType(CInt(Value), AlarmSystem.PerformanceIndicatorType))
                Case GetType(GeneralEnums.AgentErrorType)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.AgentErrorType))
                Case GetType(GeneralEnums.IntrusionMode)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.IntrusionMode))
                Case GetType(GeneralEnums.ChannelType)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.ChannelType))
                Case GetType(GeneralEnums.ConversationState)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.ConversationState))
                Case GetType(ConversationType)
                    Return Localizer.Localize(CType(CInt(Value), ConversationType))
                Case GetType(SwyxWareRelated.ChannelState)
                    Return Localizer.Localize(CType(CInt(Value), SwyxWareRelated.ChannelState))
                Case GetType(GeneralEnums.MediastreamMode)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.MediastreamMode))
                Case GetType(GeneralEnums.DTMFMode)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.DTMFMode))
                Case GetType(GeneralEnums.OutboundContactState)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.OutboundContactState))
                Case GetType(GeneralEnums.OutboundConversationSuccessState)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.OutboundConversationSuccessState))
                Case GetType(GeneralEnums.PbxType)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.PbxType))
                Case GetType(GeneralEnums.PickMode)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.PickMode))
                Case GetType(GeneralEnums.ServerState)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.ServerState))
                Case GetType(wellevex.ServerType)
                    Return Localizer.Localize(CType(CInt(Value), wellevex.ServerType))
                Case GetType(GeneralEnums.SpecialActivity)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.SpecialActivity))
                Case GetType(SwyxWareRelated.DisconnectReason)
                    Return Localizer.Localize(CType(CInt(Value), SwyxWareRelated.DisconnectReason))
                Case GetType(GeneralEnums.TransferState)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.TransferState))
                Case GetType(GeneralEnums.VirtualQueueMode)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.VirtualQueueMode))
                Case GetType(GeneralEnums.CTIState)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.CTIState))
                Case GetType(GeneralEnums.PBXLoginMode)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.PBXLoginMode))
                Case GetType(GeneralEnums.SkillQualificationType)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.SkillQualificationType))
                Case GetType(GeneralEnums.SpecialConversationAttachedDataType)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.SpecialConversationAttachedDataType))
                Case GetType(GeneralEnums.SpecialPhoneClass)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.SpecialPhoneClass))
                Case GetType(GeneralEnums.SpecialVIPClass)
                    Return Localizer.Localize(CType(CInt(Value), GeneralEnums.SpecialVIPClass))
                Case Else
            End Select
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

#End Region

End Class
