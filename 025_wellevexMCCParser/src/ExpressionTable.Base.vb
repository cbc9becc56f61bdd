' Keeps a DataTable-derived view of a typed item collection, one ExpressionRow per item key, whose
' cells come from per-column compiled expressions. Callers set or bind Symbols and Enumerable, add
' columns, call Compile (and optionally CompileRowFilterFormula), then call one of the update
' methods repeatedly. Each update pass clears the Updated flag on every tracked row, walks
' Enumerable, adds rows for new keys or recomputes existing ones, and finally removes rows left
' unflagged. The Data dictionary maps keys to rows and is kept in step with Rows, and row
' creation, addition and removal are routed through Control.InvokeIfRequired.
Option Explicit On
Option Strict Off

Imports System.Data
Imports System.Linq.Dynamic
Imports wellevex.Client
Imports wellevex.Localization
Imports VellaTo
Imports wellevex.Tracing

#Region "ExpressionTable<TEnumerable> Declaration"
''' <summary>
''' Typed table whose columns are all expected to be ExpressionColumn(Of TEnumerable); the update
''' helpers cast every column to that type.
''' </summary>
Public Class ExpressionTable(Of TEnumerable)
	Inherits ExpressionTable

	''' <summary>
	''' Source walked by every update pass; if it is Nothing the loop throws, the error is traced,
	''' and the pass ends before stale rows are removed.
	''' </summary>
	Public Property Enumerable As Generic.IEnumerable(Of TEnumerable)

#Region "RowFilter"
	''' <summary>
	''' Fixed filter set only by the third constructor; it is ANDed with RowFilter and is not
	''' cleared by ResetRowFilter.
	''' </summary>
	Private ReadOnly _baseRowFilter As Func(Of TEnumerable, Boolean) = Nothing

	Public ReadOnly Property BaseRowFilter As Func(Of TEnumerable, Boolean)
		Get
			Return _baseRowFilter
		End Get
	End Property

	''' <summary>
	''' Shadows the base member, so code holding a base-typed reference sees the base property, not
	''' this predicate assigned by CompileRowFilterFormula.
	''' </summary>
	Public Shadows Property RowFilter As Func(Of TEnumerable, Boolean)

	''' <summary>
	''' Clears only the user filter and its formula state; rows reflect the change on the next
	''' update pass.
	''' </summary>
	Public Overrides Sub ResetRowFilter()
		RowFilter = Nothing
		RowFilterFormula = String.Empty
		RowFilterFormulaErrorString = String.Empty
	End Sub
#End Region

#Region "Constructors"
	''' <summary>
	''' Leaves Symbols and Enumerable unset, so BindData or property assignment must happen before
	''' any update.
	''' </summary>
	Sub New(traceHead As String)
		Trace.Head = String.Format("{0}: ", traceHead)
		Trace.Info("Created ExpressionTable of type ", GetType(TEnumerable))
	End Sub

	Sub New(symbols As Generic.Dictionary(Of String, Object), enumerable As Generic.IEnumerable(Of TEnumerable), traceHead As String)
		Me.Symbols = symbols
		Me.Enumerable = enumerable
		Trace.Head = String.Format("{0}: ", traceHead)
		Trace.Info("Created ExpressionTable of type ", GetType(TEnumerable))
	End Sub

	''' <summary>
	''' The null check guarantees that a table built this way always has a non-null base filter.
	''' </summary>
	Sub New(symbols As Generic.Dictionary(Of String, Object), enumerable As Generic.IEnumerable(Of TEnumerable), baseRowFilter As Func(Of TEnumerable, Boolean), traceHead As String)
		If baseRowFilter Is Nothing Then Throw New ArgumentNullException("baseRowFilter")
		Me.Symbols = symbols
		Me.Enumerable = enumerable
		_baseRowFilter = baseRowFilter
		Trace.Head = String.Format("{0}: ", traceHead)
		Trace.Info("Created ExpressionTable of type ", GetType(TEnumerable))
	End Sub
#End Region

	Public Overrides ReadOnly Property TraceString As String
		Get
			' Emits the header and item type, then the column formula table, then the table
			' contents.
			Return Trace.CreateString(TraceHeader, GetType(TEnumerable), Environment.NewLine, ColumnFormulaTraceString, TraceHeader, Environment.NewLine, GeneralFunctions.DataTableToString(Me, TraceHeader))
		End Get
	End Property

	''' <summary>
	''' Builds one line per column, numbered from 1; e.g. column "Name" with expression "Row.Name"
	''' gives "| Column 1 | Name" padded to 15 chars, then the expression padded to 33, then its
	''' error text. PadRight never truncates longer values.
	''' </summary>
	Public Overrides ReadOnly Property ColumnFormulaTraceString As String
		Get
			Dim s As New Text.StringBuilder
			Dim i As Integer = 1
			For Each column As ExpressionColumn In Columns
				s.Append(TraceHeader)
				s.Append("| Column ")
				s.Append(i.ToString())
				s.Append(" | ")
				s.Append(column.ColumnName.ToString().PadRight(15))
				s.Append(" | ")
				s.Append(column.ExpressionString.PadRight(33))
				s.Append(" | ")
				s.Append(column.ErrorString)
				s.AppendLine()
				i += 1
			Next
			Return s.ToString()
		End Get
	End Property

	''' <summary>
	''' Always replaces Symbols, then picks the source collection matching TEnumerable; e.g. a table
	''' of Struct_Agent takes Agents. For a type not listed, Enumerable keeps its previous value.
	''' </summary>
	Public Overrides Sub BindData(FilteredWallboardData As FilteredWallboardData)
		Symbols = FilteredWallboardData.Symbols
		Select Case GetType(TEnumerable)
			Case GetType(GeneralDefinitions.Struct_Agent)
				Enumerable = CType(FilteredWallboardData.Agents, IEnumerable(Of TEnumerable))
			Case GetType(GeneralDefinitions.Struct_Conversation)
				Enumerable = CType(FilteredWallboardData.Conversations, IEnumerable(Of TEnumerable))
			Case GetType(GeneralDefinitions.Struct_ACD)
				Enumerable = CType(FilteredWallboardData.ACDs, IEnumerable(Of TEnumerable))
			Case GetType(GeneralDefinitions.Struct_Skill)
				Enumerable = CType(FilteredWallboardData.Skills, IEnumerable(Of TEnumerable))
			Case GetType(GeneralDefinitions.Struct_Language)
				Enumerable = CType(FilteredWallboardData.Languages, IEnumerable(Of TEnumerable))
			Case GetType(GeneralDefinitions.Struct_Campaign)
				Enumerable = CType(FilteredWallboardData.Campaigns, IEnumerable(Of TEnumerable))
			Case GetType(ConversationType)
				Enumerable = CType(FilteredWallboardData.ConversationTypes, IEnumerable(Of TEnumerable))
			Case GetType(GeneralEnums.ConversationState)
				Enumerable = CType(FilteredWallboardData.ConversationStates, IEnumerable(Of TEnumerable))
			Case GetType(TimeStamp)
				Enumerable = CType(FilteredWallboardData.TimeStamps, IEnumerable(Of TEnumerable))
			Case GetType(AlarmSystem.Struct_Alarm)
				Enumerable = CType(FilteredWallboardData.Alarms, IEnumerable(Of TEnumerable))
			Case GetType(Bin)
				Enumerable = CType(FilteredWallboardData.Bins, IEnumerable(Of TEnumerable))
		End Select
	End Sub

#Region "Rows"
	''' <summary>
	''' This override and NewRowFromBuilder make NewRow produce ExpressionRow instances, which the
	''' cast in NewExpressionRow relies on.
	''' </summary>
	Protected Overrides Function GetRowType() As Type
		Return GetType(ExpressionRow)
	End Function

	Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
		Return New ExpressionRow(builder)
	End Function

	''' <summary>
	''' Returns Nothing when row creation fails; AddValue then fails on Row.Key, traces the error,
	''' and adds no row.
	''' </summary>
	Public Function NewExpressionRow() As ExpressionRow
		Try
			Dim row As ExpressionRow = Nothing
			Control.InvokeIfRequired(Sub()
										 Try
											 row = CType(NewRow(), ExpressionRow)
										 Catch ex As Exception
											 Trace.Error(ex)
										 End Try
									 End Sub)
			Return row
		Catch ex As Exception
			Trace.Error(ex)
			Return Nothing
		End Try
	End Function
#End Region

#Region "ExpressionColumn"
	''' <summary>
	''' Builds the column with the current Symbols; a duplicate name rejected by Columns.Add is
	''' traced, not thrown.
	''' </summary>
	Public Overrides Sub AddColumn(ColumnName As String, Expression As String)
		Try
			Dim Column As New ExpressionColumn(Of TEnumerable)(ColumnName, Expression, Symbols)
			If Column IsNot Nothing Then
				Columns.Add(Column)
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Adds a prebuilt column; Nothing is silently ignored.
	''' </summary>
	Public Overloads Sub AddColumn(Column As ExpressionColumn(Of TEnumerable))
		Try
			If Column Is Nothing Then Return
			Columns.Add(Column)
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Unknown names are a no-op because of the Contains check.
	''' </summary>
	Public Overrides Sub RemoveColumn(ColumnName As String)
		Try
			If Columns.Contains(ColumnName) Then
				Columns.Remove(ColumnName)
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub
#End Region

#Region "Data"
	''' <summary>
	''' Full recompute with items processed concurrently; holding Rows.SyncRoot serializes it with
	''' the other update passes and AddTotalSecondsColumns, which take the same lock. The order
	''' reset, visit, remove is required: without the reset, rows of vanished items would never be
	''' removed.
	''' </summary>
	Public Overrides Sub ParallelUpdateData()
		Try
			SyncLock Rows.SyncRoot
				ResetUpdateState()
				Parallel.ForEach(Enumerable, Sub(ByVal Value As TEnumerable)
												 Try
													 ' Items failing the filter are not flagged, so their
													 ' existing rows are dropped at the end of the pass.
													 If RowFilterMatches(Value) Then
														 ' A Nothing key skips the item; any row it had
														 ' before is removed at the end of the pass.
														 Dim key As String = GetStringID(Value)
														 If key IsNot Nothing Then
															 ' Two workers can both see the key as absent;
															 ' AddValue rechecks under its own lock.
															 If Not Data.ContainsKey(key) Then
																 AddValue(key, Value)
															 Else
																 UpdateRow(Data.Item(key), Value)
															 End If
														 End If
													 End If
												 Catch ex As Exception
													 Trace.Error(ex)
												 End Try
											 End Sub)
				' Removes rows whose items left Enumerable, failed the filter or produced no key
				' during this pass.
				RemoveInvalidRows()
			End SyncLock
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Existing rows recompute only the named columns, e.g. {"State"} recomputes just State; new
	''' rows still get every column through AddValue.
	''' </summary>
	Public Overrides Sub ParallelUpdateDataByColumn(ColumnsToUpdate As List(Of String))
		Try
			SyncLock Rows.SyncRoot
				ResetUpdateState()
				Parallel.ForEach(Enumerable,
								 Sub(ByVal Value As TEnumerable)
									 Try
										 If RowFilterMatches(Value) Then
											 Dim key As String = GetStringID(Value)
											 If key IsNot Nothing Then
												 If Not Data.ContainsKey(key) Then
													 AddValue(key, Value)
												 Else
													 UpdateRowColumns(Data.Item(key), Value, ColumnsToUpdate)
												 End If
											 End If
										 End If
									 Catch ex As Exception
										 Trace.Error(ex)
									 End Try
								 End Sub)
				RemoveInvalidRows()
			End SyncLock
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Existing rows recompute only TimeSpan-typed columns; new rows are filled completely.
	''' </summary>
	Public Overrides Sub ParallelUpdateTimespanData()
		Try
			SyncLock Rows.SyncRoot
				ResetUpdateState()
				Parallel.ForEach(Enumerable, Sub(ByVal Value As TEnumerable)
												 Try
													 If RowFilterMatches(Value) Then
														 Dim key As String = GetStringID(Value)
														 If key IsNot Nothing Then
															 If Not Data.ContainsKey(key) Then
																 AddValue(key, Value)
															 Else
																 UpdateRowsTimeSpanColumns(Data.Item(key), Value)
															 End If
														 End If
													 End If
												 Catch ex As Exception
													 Trace.Error(ex)
												 End Try
											 End Sub)
				RemoveInvalidRows()
			End SyncLock
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Sequential form of ParallelUpdateData, running every step on the calling thread.
	''' </summary>
	Public Overrides Sub UpdateData()
		Try
			SyncLock Rows.SyncRoot
				ResetUpdateState()
				For Each Value In Enumerable
					If RowFilterMatches(Value) Then
						Dim key As String = GetStringID(Value)
						If key IsNot Nothing Then
							If Not Data.ContainsKey(key) Then
								AddValue(key, Value)
							Else
								UpdateRow(Data.Item(key), Value)
							End If
						End If
					End If
				Next
				RemoveInvalidRows()
			End SyncLock
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	Public Overrides Sub UpdateTimespanData()
		Try
			SyncLock Rows.SyncRoot
				ResetUpdateState()
				For Each Value In Enumerable
					If RowFilterMatches(Value) Then
						Dim key As String = GetStringID(Value)
						If key IsNot Nothing Then
							If Not Data.ContainsKey(key) Then
								AddValue(key, Value)
							Else
								UpdateRowsTimeSpanColumns(Data.Item(key), Value)
							End If
						End If
					End If
				Next
				RemoveInvalidRows()
			End SyncLock
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Only keys in RowsToUpdate are recomputed; other existing rows are just flagged, so they keep
	''' their values and survive removal. E.g. rows A and B exist and the set is {A}: A is
	''' recomputed, B is kept as is, and a new key C is added in full. Nothing means a full
	''' ParallelUpdateData.
	''' </summary>
	Public Overrides Sub ParallelUpdateData(RowsToUpdate As Generic.ISet(Of String))
		Try
			If RowsToUpdate Is Nothing Then
				ParallelUpdateData()
			Else
				SyncLock Rows.SyncRoot
					ResetUpdateState()
					Parallel.ForEach(Enumerable,
								  Sub(ByVal Value As TEnumerable)
									  Try
										  If RowFilterMatches(Value) Then
											  Dim key As String = GetStringID(Value)
											  If key IsNot Nothing Then
												  If Not Data.ContainsKey(key) Then
													  AddValue(key, Value)
												  Else
													  If RowsToUpdate.Contains(key) Then
														  UpdateRow(Data.Item(key), Value)
													  Else
														  ' Flagging without recomputing is what keeps this
														  ' row out of RemoveInvalidRows.
														  Data.Item(key).Updated = True
													  End If
												  End If
											  End If
										  End If
									  Catch ex As Exception
										  Trace.Error(ex)
									  End Try
								  End Sub)
					RemoveInvalidRows()
				End SyncLock
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Same key selection as the overload above, but selected rows recompute only TimeSpan columns.
	''' </summary>
	Public Overrides Sub ParallelUpdateTimespanData(RowsToUpdate As Generic.ISet(Of String))
		Try
			If RowsToUpdate Is Nothing Then
				ParallelUpdateData()
			Else
				SyncLock Rows.SyncRoot
					ResetUpdateState()
					Parallel.ForEach(Enumerable,
								  Sub(ByVal Value As TEnumerable)
									  Try
										  If RowFilterMatches(Value) Then
											  Dim key As String = GetStringID(Value)
											  If key IsNot Nothing Then
												  If Not Data.ContainsKey(key) Then
													  AddValue(key, Value)
												  Else
													  If RowsToUpdate.Contains(key) Then
														  UpdateRowsTimeSpanColumns(Data.Item(key), Value)
													  Else
														  Data.Item(key).Updated = True
													  End If
												  End If
											  End If
										  End If
									  Catch ex As Exception
										  Trace.Error(ex)
									  End Try
								  End Sub)
					RemoveInvalidRows()
				End SyncLock
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Sequential form of the key-selective TimeSpan update.
	''' </summary>
	Public Overrides Sub UpdateTimespanData(RowsToUpdate As Generic.ISet(Of String))
		Try
			If RowsToUpdate Is Nothing Then
				UpdateData()
			Else
				SyncLock Rows.SyncRoot
					ResetUpdateState()
					For Each Value In Enumerable
						If RowFilterMatches(Value) Then
							Dim key As String = GetStringID(Value)
							If key IsNot Nothing Then
								If Not Data.ContainsKey(key) Then
									AddValue(key, Value)
								Else
									If RowsToUpdate.Contains(key) Then
										UpdateRowsTimeSpanColumns(Data.Item(key), Value)
									Else
										Data.Item(key).Updated = True
									End If
								End If
							End If
						End If
					Next
					RemoveInvalidRows()
				End SyncLock
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Sequential key-selective update; Nothing falls back to the full UpdateData.
	''' </summary>
	Public Overrides Sub UpdateData(RowsToUpdate As Generic.ISet(Of String))
		Try
			If RowsToUpdate Is Nothing Then
				UpdateData()
			Else
				SyncLock Rows.SyncRoot
					ResetUpdateState()
					For Each Value In Enumerable
						If RowFilterMatches(Value) Then
							Dim key As String = GetStringID(Value)
							If key IsNot Nothing Then
								If Not Data.ContainsKey(key) Then
									AddValue(key, Value)
								Else
									If RowsToUpdate.Contains(key) Then
										UpdateRow(Data.Item(key), Value)
									Else
										Data.Item(key).Updated = True
									End If
								End If
							End If
						End If
					Next
					RemoveInvalidRows()
				End SyncLock
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' A missing filter counts as a pass; a filter that throws makes the item a non-match, so e.g.
	''' a true base filter with a throwing RowFilter yields False and the item's row is dropped.
	''' </summary>
	Friend Function RowFilterMatches(value As TEnumerable) As Boolean
		Try
			Return (BaseRowFilter Is Nothing OrElse BaseRowFilter(value)) AndAlso (RowFilter Is Nothing OrElse RowFilter(value))
		Catch ex As Exception
		End Try
		Return False
	End Function

	''' <summary>
	''' Separate from Rows.SyncRoot, which the updating thread already holds; this lock serializes
	''' row creation among the parallel workers.
	''' </summary>
	Private ReadOnly _addValueLock As New Object()

	''' <summary>
	''' Computes every column before the row joins Rows, and registers the key in Data last, so a
	''' failed creation leaves no Data entry.
	''' </summary>
	Private Sub AddValue(Key As String, Value As TEnumerable)
		Try
			SyncLock _addValueLock
			' Another worker may have added the same key meanwhile; reuse its row.
			If Data.ContainsKey(Key) Then
				UpdateRow(Data.Item(Key), Value)
				Return
			End If
			Control.InvokeIfRequired(Sub()
										 Try
											 Dim Row As ExpressionRow = NewExpressionRow()
											 Row.Key = Key
											 UpdateRow(Row, Value)
											 AddRow(Row)
											 ' TryAdd runs after AddRow, so a key appears in Data
											 ' only once its row has been attached.
											 Data.TryAdd(Key, Row)
										 Catch ex As Exception
											 Trace.Error(ex)
										 End Try
									 End Sub)
			End SyncLock
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Flags the row before computing, so it survives the pass even if every column update fails.
	''' Per-column errors are swallowed untraced so one bad column does not stop the rest, but a
	''' column that fails the cast ends the loop through the outer handler.
	''' </summary>
	Private Sub UpdateRow(Row As ExpressionRow, Value As TEnumerable)
		Try
			Row.Updated = True
			For Each column As ExpressionColumn(Of TEnumerable) In Columns
				Try
					column.Update(Control, Row, Value)
				Catch ex2 As Exception
				End Try
			Next
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Same flag-then-compute pattern, limited to columns whose DataType is TimeSpan.
	''' </summary>
	Private Sub UpdateRowsTimeSpanColumns(Row As ExpressionRow, Value As TEnumerable)
		Try
			Row.Updated = True
			For Each column As ExpressionColumn(Of TEnumerable) In Columns
				Try
					If column.DataType Is GetType(TimeSpan) Then
						column.Update(Control, Row, Value)
					End If
				Catch ex2 As Exception
				End Try
			Next
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Names are matched by exact string equality against ColumnName; a Nothing list makes every
	''' check throw and be swallowed, so nothing is recomputed but the row is still kept.
	''' </summary>
	Private Sub UpdateRowColumns(Row As ExpressionRow, Value As TEnumerable, columnsToUpdate As List(Of String))
		Try
			Row.Updated = True
			For Each column As ExpressionColumn(Of TEnumerable) In Columns
				Try
					If columnsToUpdate.Contains(column.ColumnName) Then
						column.Update(Control, Row, Value)
					End If
				Catch ex2 As Exception
				End Try
			Next
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Gives each pass its starting state of all rows unflagged, which RemoveInvalidRows depends
	''' on.
	''' </summary>
	Private Sub ResetUpdateState()
		Try
			For Each Row As ExpressionRow In Data.Values
				Row.Updated = False
			Next
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	Private Sub RemoveInvalidRows()
		Try
			' Snapshots the unflagged rows into a list first, because RemoveRow changes Data while
			' these rows are being removed.
			Dim RowsToRemove = (From Rows As ExpressionRow In Data.Values Where Rows.Updated = False).ToList()
			If RowsToRemove.Count > 0 Then
				Control.InvokeIfRequired(Sub()
											 Try
												 For Each Row In RowsToRemove
													 RemoveRow(Row)
												 Next
											 Catch ex As Exception
												 Trace.Error(ex)
											 End Try
										 End Sub)
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	Private Sub AddRow(Row As ExpressionRow)
		Try
			Control.InvokeIfRequired(Sub()
										 Try
											 Rows.Add(Row)
										 Catch ex As Exception
											 Trace.Error(ex)
										 End Try
									 End Sub)
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	Private Sub RemoveRow(Row As ExpressionRow)
		Try
			Dim out As ExpressionRow = Nothing
			' The Data entry is removed before the DataTable row, so the key is forgotten even if
			' Rows.Remove fails.
			Data.TryRemove(Row.Key, out)
			Control.InvokeIfRequired(Sub()
										 Try
											 Rows.Remove(Row)
										 Catch ex As Exception
											 Trace.Error(ex)
										 End Try
									 End Sub)
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Uses IHasStringKey.Key when the item has it, otherwise the Localizer.Localize text. Items
	''' producing equal keys share one row, and the last one processed sets its values. Any error
	''' yields Nothing and the item is skipped.
	''' </summary>
	Private Function GetStringID(Obj As TEnumerable) As String
		Try
			Dim Str As IHasStringKey = Nothing
			Str = TryCast(Obj, IHasStringKey)
			If Str Is Nothing Then
				Return Localizer.Localize(Obj)
			End If
			Return Str.Key
		Catch ex As Exception
			Trace.Error(ex)
		End Try
		Return Nothing
	End Function
#End Region

	''' <summary>
	''' Pushes the current Symbols into each column before compiling, so columns built before
	''' BindData see the new symbols. An error on one column stops compilation of the remaining
	''' ones.
	''' </summary>
	Public Overrides Sub Compile()
		Try
			For Each column As ExpressionColumn(Of TEnumerable) In Columns
				column.Symbols = Symbols
				column.Compile(ValidResultTypes)
			Next
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

#Region "All Fields must compile"
	Public Overrides Sub CompileRowFilterFormula()
		Dim p As ParameterExpressionParser(Of TEnumerable) = Nothing
		Try
			' Compiles the formula as a Boolean predicate whose parameter is named "Row".
			p = New ParameterExpressionParser(Of TEnumerable)(RowFilterFormula, Symbols, {GetType(Boolean)}, "Row")
			p.Compile()
			RowFilterFormulaErrorString = p.ErrorString
		Catch ex As Exception
			Trace.Error(ex)
			RowFilterFormulaErrorString = ex.ToString()
		End Try
		Try
			' RowFilter is replaced only on a clean compile; after a failure the previous
			' predicate stays active while the error string is set.
			If RowFilterFormulaErrorString = String.Empty AndAlso p IsNot Nothing AndAlso p.LambdaExpression IsNot Nothing Then
				RowFilter = DirectCast(p.LambdaExpression, Func(Of TEnumerable, Boolean))
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub
#End Region

	''' <summary>
	''' For each TimeSpan column that is not itself a "#TotalSeconds" column, gets a companion
	''' column from GetTotalSecondsColumn. Candidates are gathered first and added afterwards
	''' because Columns cannot change while it is being enumerated.
	''' </summary>
	Public Overrides Sub AddTotalSecondsColumns()
		Try
			SyncLock Rows.SyncRoot
				Dim columnsToAdd As New List(Of ExpressionColumn)
				For Each column As ExpressionColumn(Of TEnumerable) In Columns
					If column.DataType = GetType(TimeSpan) Then
						If column.ColumnName.Contains("#TotalSeconds") = False Then
							Dim newColumn As ExpressionColumn = column.GetTotalSecondsColumn()
							If newColumn IsNot Nothing Then
								columnsToAdd.Add(newColumn)
							End If
						End If
					End If
				Next
				For Each column In columnsToAdd
					' Removing before adding replaces an existing column of the same name, so
					' repeated calls do not create duplicates; existing rows get values in the new
					' columns only when a later pass recomputes them.
					RemoveColumn(column.ColumnName)
					AddColumn(column)
				Next
			End SyncLock
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub
End Class
#End Region
