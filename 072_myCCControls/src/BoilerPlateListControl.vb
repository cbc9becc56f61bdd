' Shows boilerplates in a DevExpress grid bound to a two-column DataTable. The grid is rebuilt
' whenever the agent API's boilerplate collection raises an add, change, remove or reset event.
' Setting API moves those four subscriptions from the old API to the new one, and disposal drops
' them. Each rebuild sets the shared Language and Message of Struct_BoilerPlate from the
' Conversation and the last non-empty content, keeps only boilerplates active for the
' conversation's channel type and skill, and orders them by MatchLevel, highest first. Users
' filter by typing in the search box, drag a row out once the pointer moves past the system drag
' size, or double-click a row to raise ItemSelected.
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base.ViewInfo
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid
Imports DevExpress.Utils
Imports wellevex.Client
Imports wellevex.Agent
Imports VellaTo

Public Class BoilerPlateListControl
    ''' <summary>
    ''' Raised only by a double (or more) left click on a data row, carrying that row's boilerplate.
    ''' </summary>
    Public Event ItemSelected(ByVal BoilerPlate As GeneralDefinitions.Struct_BoilerPlate)
    Private _API As AgentAPI
    ''' <summary>
    ''' The old API's events are unsubscribed before it is replaced, so an earlier API can no longer
    ''' rebuild the list. Assigning the same API again removes and then re-adds the same handlers,
    ''' so each event still calls OnBoilerPlatesUpdated once.
    ''' </summary>
    Public Property API As AgentAPI
        Get
            Return _API
        End Get
        Set(ByVal value As AgentAPI)
            If Not _API Is Nothing Then
                RemoveHandler _API.BoilerPlates.ValueAdded, AddressOf OnBoilerPlatesUpdated
                RemoveHandler _API.BoilerPlates.ValueChanged, AddressOf OnBoilerPlatesUpdated
                RemoveHandler _API.BoilerPlates.ValueRemoved, AddressOf OnBoilerPlatesUpdated
                RemoveHandler _API.BoilerPlates.Reset, AddressOf OnBoilerPlatesUpdated
            End If
            _API = value
            If Not Me.API Is Nothing Then
                AddHandler Me.API.BoilerPlates.ValueAdded, AddressOf OnBoilerPlatesUpdated
                AddHandler Me.API.BoilerPlates.ValueChanged, AddressOf OnBoilerPlatesUpdated
                AddHandler Me.API.BoilerPlates.ValueRemoved, AddressOf OnBoilerPlatesUpdated
                AddHandler Me.API.BoilerPlates.Reset, AddressOf OnBoilerPlatesUpdated
            End If
        End Set
    End Property
    Private Sub BoilerPlateListControl_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' A disposed list follows the boilerplates no more; its handler would invoke onto a control
        ' without a window and stop the handlers after it.
        If Not Me.API Is Nothing Then
            RemoveHandler Me.API.BoilerPlates.ValueAdded, AddressOf OnBoilerPlatesUpdated
            RemoveHandler Me.API.BoilerPlates.ValueChanged, AddressOf OnBoilerPlatesUpdated
            RemoveHandler Me.API.BoilerPlates.ValueRemoved, AddressOf OnBoilerPlatesUpdated
            RemoveHandler Me.API.BoilerPlates.Reset, AddressOf OnBoilerPlatesUpdated
        End If
    End Sub
    Public Event MouseMoved(ByVal sender As System.Object, ByVal e As MouseEventArgs)
    Public Event MouseButtonDown(ByVal sender As Object, ByVal e As MouseEventArgs)
    ''' <summary>
    ''' Provides the table used for Listing Boilerplates.
    ''' </summary>
    Private BoilerPlateTable As New DataTable
    ''' <summary>
    ''' Supplies the language, channel type and ACD ID that UpdateBoilerPlates filters by. While it
    ''' is Nothing, a rebuild leaves the table empty.
    ''' </summary>
    Public Property Conversation As GeneralDefinitions.Struct_Conversation
    ''' <summary>
    ''' Provides the selected Boilerplate or nothing if no Boilerplate is selected.
    ''' </summary>
    Public ReadOnly Property SelectedBoilerPlate As GeneralDefinitions.Struct_BoilerPlate
        Get
            Dim row As DataRow
            Try
                ' With no selected row, Nothing is returned.
                Dim Selected As Integer() = Me.BoilerPlateView.GetSelectedRows
                If Selected Is Nothing OrElse Selected.Length = 0 Then Return Nothing
                ' GetDataRow maps the view's row handle to its DataTable row, so sorting and
                ' filtering in the view don't change which boilerplate is read.
                row = Me.BoilerPlateView.GetDataRow(Selected(0))
                Return CType(row("Boilerplate"), GeneralDefinitions.Struct_BoilerPlate)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Creates a new instance of the Agent. BoilerPlateListControl.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        Me.Init()
    End Sub

    ''' <summary>
    ''' Runs once from the constructor. The table's columns must exist before it is bound, because
    ''' the view's Match and Boilerplate columns are looked up right after DataSource is set.
    ''' </summary>
    Private Sub Init()
        Try
            'The column containing the length of the match is hidden.
            With Me.BoilerPlateTable.Columns
                .Add("Match", GetType(Integer))
                .Add("Boilerplate", GetType(GeneralDefinitions.Struct_BoilerPlate))
            End With
            'The specified columns are placed into the grid.
            Me.BoilerPlateGrid.DataSource = Me.BoilerPlateTable

            With Me.BoilerPlateView.Columns("Match")
                .Visible = False
            End With
            ' The Boilerplate column only displays values; rows can still be selected, dragged or
            ' double-clicked.
            With Me.BoilerPlateView.Columns("Boilerplate")
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.ReadOnly = True
            End With
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Last non-empty content given to UpdateBoilerPlates. Event-driven rebuilds reuse it, so match
    ''' levels are computed against the same text.
    ''' </summary>
    Private _Content As String = String.Empty
    ''' <summary>
    ''' All four collection events are handled alike, by rebuilding the whole list from _Content.
    ''' </summary>
    Private Sub OnBoilerPlatesUpdated(ByVal sender As Object, ByVal e As EventArgs)
        Me.UpdateBoilerPlates(_Content)
    End Sub
    ''' <summary>
    ''' Updates the list of Boilerplates based on the provided content.
    ''' </summary>
    Public Sub UpdateBoilerPlates(ByVal Content As String)
        Me.InvokeIfRequired(
        Sub()
            Try
                With Me.BoilerPlateView.Columns("Match")
                    ' Match becomes a descending sort column and the Boilerplate column's sort is
                    ' cleared, so rows are ordered by MatchLevel, highest first.
                    .SortIndex = 1
                    .SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
                    .SortOrder = DevExpress.Data.ColumnSortOrder.Descending
                End With
                Me.BoilerPlateView.Columns("Boilerplate").SortIndex = -1
                Me.BoilerPlateTable.Rows.Clear()
                ' Empty or Nothing content keeps the earlier text. For example, after "Hello" and
                ' then "", rows are still scored against "Hello" rather than being wiped.
                If Not String.IsNullOrEmpty(Content) Then _Content = Content
                If Not Me.Conversation Is Nothing Then
                    ' These values are set on the type, not on an instance, so every boilerplate
                    ' read in the loop below sees the same language and message.
                    GeneralDefinitions.Struct_BoilerPlate.Language = Conversation.Language
                    GeneralDefinitions.Struct_BoilerPlate.Message = _Content
                    For Each BoilerPlate As GeneralDefinitions.Struct_BoilerPlate In Me._API.BoilerPlates
                        ' The skill lookup doesn't depend on the loop variable. If no skill is
                        ' found for the conversation's ACD ID, no boilerplate is added and the
                        ' table stays empty.
                        Dim Skill As GeneralDefinitions.Struct_Skill = Me.API.Skills.TryGetValue(Me.Conversation.ACD.ID)
                        If Not Skill Is Nothing Then
                            If BoilerPlate.ActiveFor(Me.Conversation.ChannelType, Skill) Then
                                Dim Row As DataRow = Me.BoilerPlateTable.NewRow
                                ' The hidden Match value is what the descending sort uses.
                                Row("Match") = BoilerPlate.MatchLevel
                                Row("Boilerplate") = BoilerPlate
                                Me.BoilerPlateTable.Rows.Add(Row)
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Sub)
    End Sub
    ''' <summary>
    ''' Rebuilds the list against the last non-empty content.
    ''' </summary>
    Public Sub UpdateBoilerPlates()
        Me.UpdateBoilerPlates(String.Empty)
    End Sub
    Private Sub SearchTextBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SearchTextBox.KeyUp
        Try
            ' Single quotes are doubled so text such as it's stays inside the filter's string
            ' literal. The % on both sides keeps rows whose Boilerplate text contains the typed
            ' text anywhere, and an empty box gives '%%', which keeps every row.
            Me.BoilerPlateView.ActiveFilterString = "[Boilerplate] LIKE '%" + Replace(Me.SearchTextBox.Text, "'", "''") + "%'"
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hit info of a plain left press on a data row, kept between MouseDown and MouseMove. Nothing
    ''' means no drag can start.
    ''' </summary>
    Dim downHitInfo As GridHitInfo = Nothing
    Private Sub view_MouseDown(sender As Object, e As MouseEventArgs) Handles BoilerPlateView.MouseDown
        Try
            Dim view As GridView = DirectCast(sender, GridView)
            downHitInfo = Nothing
            Dim hitInfo As GridHitInfo = view.CalcHitInfo(New Point(e.X, e.Y))
            ' A press with Shift, Ctrl or Alt held leaves downHitInfo at Nothing, so such presses
            ' can select rows but never start a drag.
            If Control.ModifierKeys <> Keys.None Then Return
            ' Negative row handles are not data rows and can't be dragged.
            If e.Button = MouseButtons.Left And hitInfo.RowHandle >= 0 Then
                downHitInfo = hitInfo
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private Sub view_MouseMove(sender As Object, e As MouseEventArgs) Handles BoilerPlateView.MouseMove
        Try
            Dim view As GridView = DirectCast(sender, GridView)
            If e.Button = MouseButtons.Left And downHitInfo IsNot Nothing Then
                Dim dragSize As Size = SystemInformation.DragSize
                ' The rectangle is centred on the press point. With a 4 by 4 drag size and a press
                ' at (100, 50), it spans (98, 48) to (102, 52), and the drag starts once the
                ' pointer leaves it.
                Dim dragRect As New Rectangle(New Point(CInt(downHitInfo.HitPoint.X - dragSize.Width / 2), CInt(downHitInfo.HitPoint.Y - dragSize.Height / 2)), dragSize)

                If Not dragRect.Contains(New Point(e.X, e.Y)) Then
                    Dim row As DataRow = view.GetDataRow(downHitInfo.RowHandle)
                    ' After the drag ends, downHitInfo is cleared so later moves don't start
                    ' another drag. Marking the event handled keeps the grid from processing this
                    ' move itself.
                    view.GridControl.DoDragDrop(CType(row("Boilerplate"), GeneralDefinitions.Struct_BoilerPlate), DragDropEffects.All)
                    downHitInfo = Nothing
                    DXMouseEventArgs.GetMouseArgs(e).Handled = True
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private Sub BoilerPlateView_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles BoilerPlateView.RowClick
        Try
            If e.Clicks >= 2 AndAlso e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' GetDataSourceRowIndex turns the view's row handle into an index in
                ' BoilerPlateTable, which is needed because sorting and filtering change the
                ' view's order. A negative result is skipped.
                Dim DataIndex As Integer = Me.BoilerPlateView.GetDataSourceRowIndex(e.RowHandle)
                If DataIndex >= 0 Then
                    Dim DataRow As DataRow = Me.BoilerPlateTable.Rows(DataIndex)
                    If Not IsDBNull(DataRow) Then
                        RaiseEvent ItemSelected(CType(DataRow("Boilerplate"), GeneralDefinitions.Struct_BoilerPlate))
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Class
