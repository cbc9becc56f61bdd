' Provides a reusable editor for a list of coloured conditions of any comparable type, held as
' rows of an in-memory DataTable that is bound to a DevExpress grid. The constructor calls
' InitConditions, which picks the column layout and cell editors from ConditionType: TimeSpan and
' other range types get lower bound, upper bound and colour, while Boolean, String and enum types
' get one value and a colour. AddCondition and the Conditions setter turn condition values into
' rows, and the Conditions getter reads the rows back into a new collection. Errors are caught and
' dropped throughout, so a failing step leaves the grid partly filled rather than raising.
Imports wellevex.Localization

Public Class ConditionsEditor(Of ConditionType As IComparable)
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Enum value picker, created once and used both when InitConditions assigns column 0 and when
    ''' CustomDrawCell draws it.
    ''' </summary>
    Private EnumEdit As DevExpress.XtraEditors.Repository.RepositoryItemComboBox = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()

    ''' <summary>
    ''' Each row is one condition, and the column count and types depend on ConditionType; every
    ''' reader and writer in this class indexes columns by position, so they must follow the same
    ''' layout as InitConditions.
    ''' </summary>
    Private WithEvents DataTable As System.Data.DataTable = New Data.DataTable()

    ''' <summary>
    ''' InitializeComponent must run first because InitConditions configures GridControl1 and
    ''' GridView1, which it creates.
    ''' </summary>
    Sub New()
        Try
            InitializeComponent()
            InitConditions()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds the table schema, binds it to the grid and then sets captions and editors by column
    ''' index; the grid columns exist only after DataSource is set, so this order must be kept.
    ''' </summary>
    Private Sub InitConditions()
        Try
            ClearConditions()
            DataTable.Columns.Clear()

            ' TimeSpan bounds are stored as DateTime values (today's date plus the span), and
            ' single-value types keep only LowerBound, so Color sits at index 1 for them and at
            ' index 2 for range types.
            Select Case GetType(ConditionType)
                Case GetType(TimeSpan)
                    With DataTable.Columns
                        .Add("LowerBound", GetType(DateTime))
                        .Add("UpperBound", GetType(DateTime))
                        .Add("Color", GetType(Color))
                    End With
                Case GetType(Boolean), GetType(String)
                    With DataTable.Columns
                        .Add("LowerBound", GetType(ConditionType))
                        .Add("Color", GetType(Color))
                    End With
                Case Else
                    If GetType(ConditionType).IsEnum Then

                        With DataTable.Columns
                            .Add("LowerBound", GetType(ConditionType))
                            .Add("Color", GetType(Color))
                        End With
                    Else
                        With DataTable.Columns
                            .Add("LowerBound", GetType(ConditionType))
                            .Add("UpperBound", GetType(ConditionType))
                            .Add("Color", GetType(Color))
                        End With
                    End If
            End Select

            GridControl1.DataSource = DataTable
            ' Edits are pushed to the bound table when the cell is validated, not on every
            ' keystroke.
            Me.GridControl1.DataBindings.DefaultDataSourceUpdateMode = Windows.Forms.DataSourceUpdateMode.OnValidation

            Me.GridControl1.UseEmbeddedNavigator = True

            ' Cell editors open on mouse down, so one click starts editing.
            GridView1.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.MouseDown

            ' These captions must match the column count from the first Select: two columns for
            ' single-value types and three for range types.
            Select Case GetType(ConditionType)
                Case GetType(Boolean), GetType(String)
                    GridView1.Columns(0).Caption = Localizer.Localize("Value")
                    GridView1.Columns(1).Caption = Localizer.Localize("Color")
                Case Else
                    If GetType(ConditionType).IsEnum Then
                        GridView1.Columns(0).Caption = Localizer.Localize("Value")
                        GridView1.Columns(1).Caption = Localizer.Localize("Color")
                    Else
                        GridView1.Columns(0).Caption = Localizer.Localize("LowerBound")
                        GridView1.Columns(1).Caption = Localizer.Localize("UpperBound")
                        GridView1.Columns(2).Caption = Localizer.Localize("Color")
                    End If
            End Select

            ' Chooses an input editor per type; every branch sets both bound columns except
            ' Boolean, String and enum, which have only column 0.
            Select Case GetType(ConditionType)
                Case GetType(DateTime), GetType(DateTime)
                    GridView1.Columns(0).ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
                    CType(GridView1.Columns(0).ColumnEdit, DevExpress.XtraEditors.Repository.RepositoryItemDateEdit).Mask.BeepOnError = True
                    GridView1.Columns(1).ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
                    CType(GridView1.Columns(1).ColumnEdit, DevExpress.XtraEditors.Repository.RepositoryItemDateEdit).Mask.BeepOnError = True
                Case GetType(TimeSpan)
                    GridView1.Columns(0).ColumnEdit = New RepositoryTimeSpanEdit()
                    CType(GridView1.Columns(0).ColumnEdit, RepositoryTimeSpanEdit).Mask.BeepOnError = True
                    GridView1.Columns(1).ColumnEdit = New RepositoryTimeSpanEdit()
                    CType(GridView1.Columns(1).ColumnEdit, RepositoryTimeSpanEdit).Mask.BeepOnError = True
                ' Numeric mask "d" accepts whole numbers only, and BeepOnError sounds when a
                ' keystroke does not fit the mask.
                Case GetType(Int16), GetType(Int32), GetType(Integer), GetType(Long)
                    GridView1.Columns(0).ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
                    CType(GridView1.Columns(0).ColumnEdit, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
                    CType(GridView1.Columns(0).ColumnEdit, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.EditMask = "d"
                    CType(GridView1.Columns(0).ColumnEdit, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.BeepOnError = True
                    GridView1.Columns(1).ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
                    CType(GridView1.Columns(1).ColumnEdit, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
                    CType(GridView1.Columns(1).ColumnEdit, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.EditMask = "d"
                    CType(GridView1.Columns(1).ColumnEdit, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.BeepOnError = True
                ' Numeric mask "n" allows a fractional part for floating-point bounds.
                Case GetType(Double), GetType(Single)
                    GridView1.Columns(0).ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
                    CType(GridView1.Columns(0).ColumnEdit, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
                    CType(GridView1.Columns(0).ColumnEdit, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.EditMask = "n"
                    CType(GridView1.Columns(0).ColumnEdit, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.BeepOnError = True
                    GridView1.Columns(1).ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
                    CType(GridView1.Columns(1).ColumnEdit, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
                    CType(GridView1.Columns(1).ColumnEdit, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.EditMask = "n"
                    CType(GridView1.Columns(1).ColumnEdit, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.BeepOnError = True
                Case GetType(Boolean)
                    GridView1.Columns(0).ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
                Case GetType(String)
                    GridView1.Columns(0).ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
                Case Else
                    If GetType(ConditionType).IsEnum Then
                        ' The combo lists every value returned by Enum.GetValues, shown in sorted
                        ' order.
                        EnumEdit.Sorted = True
                        EnumEdit.Items.AddRange(System.Enum.GetValues(GetType(ConditionType)))

                        GridView1.Columns(0).ColumnEdit = EnumEdit
                    Else
                        GridView1.Columns(0).ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
                        GridView1.Columns(1).ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
                    End If
            End Select

            ' The colour picker goes on the last column, index 1 or 2 to match the layout chosen
            ' above.
            Select Case GetType(ConditionType)
                Case GetType(Boolean), GetType(String)
                    GridView1.Columns(1).ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit()
                Case Else
                    If GetType(ConditionType).IsEnum Then
                        GridView1.Columns(1).ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit()
                    Else
                        GridView1.Columns(2).ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit()
                    End If
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Appends one row; for Boolean, String and enum types UpperBound is ignored because the table
    ''' has no column for it.
    ''' </summary>
    Public Overloads Sub AddCondition(LowerBound As ConditionType,
                                      UpperBound As ConditionType, Color As Color)
        Try
            Dim DataRow As Data.DataRow
            DataRow = DataTable.NewRow()

            Select Case GetType(ConditionType)
                Case GetType(TimeSpan)
                    ' The span is added to today's midnight, so a bound of 01:30 is stored as
                    ' today at 01:30.
                    DataRow(0) = Today.Add(CObj(LowerBound))
                    DataRow(1) = Today.Add(CObj(UpperBound))
                    DataRow(2) = Color
                Case GetType(Boolean), GetType(String)
                    DataRow(0) = LowerBound
                    DataRow(1) = Color
                Case Else
                    If GetType(ConditionType).IsEnum Then
                        DataRow(0) = LowerBound
                        DataRow(1) = Color
                    Else
                        DataRow(0) = LowerBound
                        DataRow(1) = UpperBound
                        DataRow(2) = Color
                    End If
            End Select

            ' Any failure before this point, such as a failed conversion, means no row is added.
            DataTable.Rows.Add(DataRow)

        Catch ex As Exception

        End Try
    End Sub

    Public Sub ClearConditions()
        Try
            ' Only the rows are cleared; the layout built in InitConditions is kept.
            DataTable.Rows.Clear()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Conversion between the condition collection and the table rows, with each branch mirroring
    ''' the column layout built in InitConditions.
    ''' </summary>
    Public Property Conditions As VellaTo.Wallboard.Conditions(Of ConditionType)
        Get
            ' A new collection is built on every read, so changing the returned object does not
            ' change the grid.
            Dim MyData As New VellaTo.Wallboard.Conditions(Of ConditionType)

            Try
                For Each DataRow As DataRow In DataTable.Rows
                    ' Each row is converted separately; a row whose bound cannot be converted, for
                    ' example an empty cell, is skipped and the remaining rows are still read.
                    Try
                        Dim Condition As New VellaTo.Condition(Of ConditionType)

                        Select Case GetType(ConditionType)
                            Case GetType(TimeSpan)
                                ' TimeOfDay undoes the addition made when the row was written, so
                                ' today at 01:30 gives back 01:30; only the time-of-day part is
                                ' kept, so a 25-hour span written earlier comes back as 01:00.
                                Condition.LowerBound = CObj(CDate(DataRow(0)).TimeOfDay)
                                Condition.UpperBound = CObj(CDate(DataRow(1)).TimeOfDay)
                                Try
                                    Condition.Color = CType(DataRow(2), Color)
                                Catch ex As Exception
                                    ' An empty or unconvertible colour cell falls back to Red
                                    ' instead of dropping the row.
                                    Condition.Color = Color.Red
                                End Try
                            Case GetType(Boolean), GetType(String)
                                Condition.LowerBound = CType(DataRow(0), ConditionType)
                                Try
                                    Condition.Color = CType(DataRow(1), Color)
                                Catch ex As Exception
                                    Condition.Color = Color.Red
                                End Try
                            Case Else
                                If GetType(ConditionType).IsEnum Then
                                    Condition.LowerBound = CType(DataRow(0), ConditionType)
                                    ' A missing or unconvertible colour becomes Red, as in the
                                    ' other branches.
                                    Try
                                        Condition.Color = CType(DataRow(1), Color)
                                    Catch ex As Exception
                                        Condition.Color = Color.Red
                                    End Try
                                Else
                                    Condition.LowerBound = CType(DataRow(0), ConditionType)
                                    Condition.UpperBound = CType(DataRow(1), ConditionType)
                                    Try
                                        Condition.Color = CType(DataRow(2), Color)
                                    Catch ex As Exception
                                        Condition.Color = Color.Red
                                    End Try
                                End If
                        End Select

                        ' Only rows converted without error reach the collection, so its count can
                        ' be lower than the number of grid rows.
                        MyData.m_Conditions.Add(Condition)

                    Catch ex As Exception

                    End Try
                Next
            Catch ex As Exception

            End Try

            Return MyData
        End Get
        Set(value As VellaTo.Wallboard.Conditions(Of ConditionType))
            ' If the assigned value is Nothing, reading m_Conditions throws after the table has
            ' already been cleared, and the exception is caught, so the grid is left empty.
            Try
                ' Rows already in the table are replaced by the assigned conditions.
                DataTable.Rows.Clear()
                For Each Condition As VellaTo.Condition(Of ConditionType) In value.m_Conditions
                    ' A condition that fails to convert is skipped and the rest are still loaded.
                    Try
                    Dim DataRow As Data.DataRow
                    DataRow = DataTable.NewRow()

                    Select Case GetType(ConditionType)
                        Case GetType(TimeSpan)
                            ' Same mapping as AddCondition: the span becomes today's date plus
                            ' that span.
                            DataRow(0) = Today.Add(CObj(Condition.LowerBound))
                            DataRow(1) = Today.Add(CObj(Condition.UpperBound))
                            DataRow(2) = Condition.Color
                        Case GetType(Boolean), GetType(String)
                            DataRow(0) = Condition.LowerBound
                            DataRow(1) = Condition.Color
                        Case Else
                            If GetType(ConditionType).IsEnum Then
                                DataRow(0) = Condition.LowerBound
                                DataRow(1) = Condition.Color
                            Else
                                DataRow(0) = Condition.LowerBound
                                DataRow(1) = Condition.UpperBound
                                DataRow(2) = Condition.Color
                            End If
                    End Select

                    DataTable.Rows.Add(DataRow)
                    Catch ex As Exception

                    End Try
                Next
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' For enum types, ensures column 0 uses the shared combo editor and shows the value's name. An
    ''' empty cell makes the cast throw, and the exception is caught, so the grid's default text is
    ''' used.
    ''' </summary>
    Private Sub GridView1_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles GridView1.CustomDrawCell
        Try
            If GetType(ConditionType).IsEnum Then
                If e.Column.AbsoluteIndex = 0 Then
                    e.Column.ColumnEdit = EnumEdit
                    ' The cell holds the enum value itself, and ToString gives its member name, so
                    ' the name is what appears in the grid.
                    e.DisplayText = CType(e.CellValue, ConditionType).ToString()

                End If
            End If

        Catch ex As Exception

        End Try
    End Sub
End Class
