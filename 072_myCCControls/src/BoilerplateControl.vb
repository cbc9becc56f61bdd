' Shows boilerplate templates as cards in a layout grid, limited to the chosen language and to the
' channel and skill of the agent's current conversation, and rebuilds that list whenever the API's
' boilerplate collection reports an add, change, removal or reset. Setting API wires those events
' and picks the conversation, and fillBoilerPlateView then binds the filtered templates to the
' grid. Draw handlers hide field captions, use each template's Name as the card caption and show
' its preview with variables filled in. A double-click raises BoilerplateSelected and a
' left-button drag starts a drag-and-drop of the template. A text box narrows the cards by name.
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports wellevex.Agent
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

Public Class BoilerplateControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    Private WithEvents _api As AgentAPI
    Public Property API As AgentAPI
        Get
            Return _api
        End Get
        Set(value As AgentAPI)
            _api = value
            If Not API Is Nothing Then
                AddHandler API.BoilerPlates.ValueAdded, AddressOf updateDataSource
                AddHandler API.BoilerPlates.ValueChanged, AddressOf updateDataSource
                AddHandler API.BoilerPlates.ValueRemoved, AddressOf updateDataSource
                AddHandler API.BoilerPlates.Reset, AddressOf updateDataSource
                ' Takes the first conversation of this agent that is connected, on hold or in
                ' state 6103. When none matches, conversation stays Nothing and
                ' fillBoilerPlateView binds nothing.
                conversation = API.Conversations.Where(Function(entry) entry.Agent Is API.Agent AndAlso (entry.State = ConversationState.Connected Or entry.State = ConversationState.OnHold Or CInt(entry.State) = 6103)).FirstOrDefault()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Key into each template's PreviewContent. Templates with no entry, or an empty entry, for
    ''' this language are left out of the grid.
    ''' </summary>
    Public Property Language As Struct_Language

    Public Sub fillBoilerPlateView()
        Me.InvokeIfRequired(Sub()
                                If Not API Is Nothing AndAlso Not conversation Is Nothing Then
                                    ' Where is deferred, so each later ToList on DataSource runs
                                    ' this filter again. The handlers below index that list by
                                    ' data source row index.
                                    BoilerplateGridControl.DataSource = API.BoilerPlates.Where(Function(BP) BP.PreviewContent.ContainsKey(Language) AndAlso BP.ActiveFor(conversation.ChannelType, conversation.Skill) AndAlso Not String.IsNullOrEmpty(BP.PreviewContent(Language)))
                                    ' Only MatchLevel keeps a sort, descending by value, and every
                                    ' other column's sort is cleared. Only Content stays visible,
                                    ' shown in a read-only rich text editor 50 pixels high.
                                    For Each C As GridColumn In LayoutView.Columns
                                        If C.FieldName = "MatchLevel" Then
                                            C.SortIndex = 1
                                            C.SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
                                            C.SortOrder = DevExpress.Data.ColumnSortOrder.Descending
                                        Else
                                            C.SortIndex = -1
                                        End If
                                        If Not C.FieldName = "Content" Then
                                            C.Visible = False
                                        Else
                                            C.ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemRichTextEdit With {.AutoHeight = False, .CustomHeight = 50, .ReadOnly = True, .HorizontalIndent = 0, .VerticalIndent = 0}
                                        End If
                                    Next
                                    LayoutView.MoveFirst()
                                End If
                            End Sub)
    End Sub

    Private Sub BoilerplateLayoutView_CustomDrawCardFieldCaption(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles LayoutView.CustomDrawCardFieldCaption
        ' Marking the event handled suppresses every field caption inside the cards.
        e.Handled = True
    End Sub

    Private conversation As Struct_Conversation
    Private Sub BoilerplateLayoutiew_CustomDrawCardFieldValue(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles LayoutView.CustomDrawCardFieldValue
        If e.Column.FieldName = "Content" Then
            Dim RowIndex = LayoutView.GetDataSourceRowIndex(e.RowHandle)
            Dim BP As Struct_BoilerPlate = CType(BoilerplateGridControl.DataSource, IEnumerable(Of Struct_BoilerPlate)).ToList()(RowIndex)
            Dim Text As String
            If Not conversation Is Nothing Then
                ' Line breaks become spaces before the template variables are filled from the
                ' conversation and the API. Without a conversation, the raw preview text is shown
                ' instead.
                Text = EMailEditorHelpers.ReplaceTemplateVariables(conversation, BP.PreviewContent(Language).Replace(vbCrLf, " "), API)
            Else
                Text = BP.PreviewContent(Language).Replace(vbCrLf, " ")
            End If
            e.DisplayText = Text
            Exit Sub
        Else
            ' Fields other than Content are not drawn.
            e.Handled = True
        End If
    End Sub

    Public Event DragDropStarted()
    Public Event DragDropEnded()

    ''' <summary>
    ''' Hit info from a plain left press on a card. MouseMove uses it as the drag origin, and it is
    ''' cleared on every press and once a drag starts.
    ''' </summary>
    Private downHitInfo As DevExpress.XtraGrid.Views.Layout.ViewInfo.LayoutViewHitInfo = Nothing
    Public selectedCardData As Struct_BoilerPlate

    Public Sub New()
        InitializeComponent()
        ' The built-in filter editor and panel are turned off, so FilterTextEdit is the only
        ' source of filtering.
        Me.LayoutView.OptionsFilter.AllowFilterEditor = False
        Me.LayoutView.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
    End Sub

    ''' <summary>
    ''' The signature takes plain Object arguments so it can serve all four collection events. It
    ''' marshals to the UI thread before rebuilding.
    ''' </summary>
    Public Sub updateDataSource(sender As Object, e As Object)
        Me.InvokeIfRequired(Sub()
                                fillBoilerPlateView()
                            End Sub)
    End Sub

    Public Event BoilerplateSelected As EventHandler(Of Struct_BoilerPlate)

    Private Sub BoilerplateControl_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' A disposed list follows the templates no more; its handler would invoke onto a control
        ' without a window and stop the handlers after it.
        If Not API Is Nothing Then
            RemoveHandler API.BoilerPlates.ValueAdded, AddressOf updateDataSource
            RemoveHandler API.BoilerPlates.ValueChanged, AddressOf updateDataSource
            RemoveHandler API.BoilerPlates.ValueRemoved, AddressOf updateDataSource
            RemoveHandler API.BoilerPlates.Reset, AddressOf updateDataSource
        End If
    End Sub

    Private Sub view_MouseDown(sender As Object, e As MouseEventArgs) Handles LayoutView.MouseDown
        Dim view As DevExpress.XtraGrid.Views.Layout.LayoutView = TryCast(sender, DevExpress.XtraGrid.Views.Layout.LayoutView)
        downHitInfo = Nothing
        Dim hitInfo As DevExpress.XtraGrid.Views.Layout.ViewInfo.LayoutViewHitInfo = view.CalcHitInfo(New Point(e.X, e.Y))
        ' With any modifier key held, downHitInfo stays Nothing, so neither a drag nor a
        ' double-click selection follows.
        If Control.ModifierKeys <> Keys.None Then Return
        If e.Button = MouseButtons.Left AndAlso hitInfo.RowHandle >= 0 Then downHitInfo = hitInfo
        ' The selection fires only when the second click of a double-click lands on a card.
        If e.Clicks = 2 AndAlso downHitInfo IsNot Nothing Then
            Dim RowIndex = LayoutView.GetDataSourceRowIndex(downHitInfo.RowHandle)
            Me.selectedCardData = CType(BoilerplateGridControl.DataSource, IEnumerable(Of Struct_BoilerPlate)).ToList()(RowIndex)
            RaiseEvent BoilerplateSelected(Me, Me.selectedCardData)
        End If
    End Sub

    Private Sub view_MouseMove(sender As Object, e As MouseEventArgs) Handles LayoutView.MouseMove
        Dim view As DevExpress.XtraGrid.Views.Layout.LayoutView = TryCast(sender, DevExpress.XtraGrid.Views.Layout.LayoutView)
        If e.Button = MouseButtons.Left AndAlso downHitInfo IsNot Nothing Then
            Dim dragSize As Size = SystemInformation.DragSize
            ' The rectangle is SystemInformation.DragSize centred on the press point. For a 4x4
            ' size and a press at (100,50), it spans x 98 to 101, so moving to x 102 starts the
            ' drag.
            Dim dragRect As Rectangle = New Rectangle(New Point(CInt(downHitInfo.HitPoint.X - dragSize.Width / 2), CInt(downHitInfo.HitPoint.Y - dragSize.Height / 2)), dragSize)

            If Not dragRect.Contains(New Point(e.X, e.Y)) Then
                Dim RowIndex = LayoutView.GetDataSourceRowIndex(Me.downHitInfo.RowHandle)
                Me.selectedCardData = CType(BoilerplateGridControl.DataSource, IEnumerable(Of Struct_BoilerPlate)).ToList()(RowIndex)


                ' Begin dragging
                view.GridControl.DoDragDrop(Me.selectedCardData, DragDropEffects.Move)
                ' Clearing the origin stops further moves in the same press from starting another
                ' drag.
                downHitInfo = Nothing
                ' Marks the move as handled so the view does not also process it.
                DevExpress.Utils.DXMouseEventArgs.GetMouseArgs(e).Handled = True
            End If

        End If
    End Sub

    Private Sub LayoutView_CustomDrawCardCaption(sender As Object, e As DevExpress.XtraGrid.Views.Layout.Events.LayoutViewCustomDrawCardCaptionEventArgs) Handles LayoutView.CustomDrawCardCaption
        Dim RowIndex = LayoutView.GetDataSourceRowIndex(e.RowHandle)
        Dim BP As Struct_BoilerPlate = CType(BoilerplateGridControl.DataSource, IEnumerable(Of Struct_BoilerPlate)).ToList()(RowIndex)
        e.CardCaption = BP.Name
    End Sub

    Private Sub FilterTextEdit_TextChanged(sender As Object, e As EventArgs) Handles FilterTextEdit.TextChanged
        ' With no bound data, any leftover filter is cleared rather than applied.
        If BoilerplateGridControl.DataSource Is Nothing OrElse Not CType(BoilerplateGridControl.DataSource, IEnumerable(Of Struct_BoilerPlate)).Any() Then
            LayoutView.ActiveFilterString = ""
            LayoutView.Columns("Name").ClearFilter()
        Else
            If String.IsNullOrEmpty(FilterTextEdit.Text) Then
                LayoutView.ActiveFilterString = ""
                LayoutView.Columns("Name").ClearFilter()
            Else
                LayoutView.Columns("Name").FilterMode = DevExpress.XtraGrid.ColumnFilterMode.Value
                ' Single quotes are doubled so the text stays inside the LIKE literal. For
                ' example, " it's " becomes [Name] like '%it''s%' after trimming.
                LayoutView.ActiveFilterString = "[Name] like '%" & FilterTextEdit.Text.Trim.Replace("'", "''") & "%'"
            End If
            ' Focuses the first card that still passes the filter.
            LayoutView.MoveFirst()
        End If
    End Sub
End Class
