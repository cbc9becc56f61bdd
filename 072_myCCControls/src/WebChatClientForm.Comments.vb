' Keeps the chat form's comments in a DataTable bound to a grid, converting each comment from HTML
' to RTF when loaded and back to HTML when read. The Comments setter moves to the UI thread,
' rebuilds the table and rebinds the grid, while the getter rebuilds the list from the table's
' current rows. Grid events let a row be edited only when its Agent equals API.Agent.Name, and
' both the new-item row and the comment button stamp new rows with that name and ServerTime.Now.
' Other handlers lay out the splitter below the ribbon, open or raise the attached-data editor for
' this chat, and remove the form from WebChatClientForms when it closes.
Imports MimeKit
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraVerticalGrid
Imports System.ComponentModel
Imports VellaTo
Imports DevExpress.Data
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports wellevex
Imports wellevex.Client
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.Utils
Imports DevExpress.XtraLayout
Imports DevExpress.XtraPrinting
Imports wellevex.Localization
Imports DevExpress.XtraSpellChecker
Imports wellevex.Tickets
Imports DevExpress.XtraSpellChecker.Native
Imports wellevex.Tracing
Imports wellevex.EMail.Messages
Imports wellevex.Threading
Imports wellevex.CoreLib

Partial Public Class WebChatClientForm
    Inherits XtraForm

#Region "Properties"

    ''' <summary>
    ''' Backing store for CommentsGridControl; cells are read and written by the names Agent, Date
    ''' and Comment, and Comment always holds RTF text.
    ''' </summary>
    Private WithEvents commentsTable As New DataTable
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Comments As IEnumerable(Of Struct_Comment)
        Get
            Return getComments()
        End Get
        Set(value As IEnumerable(Of Struct_Comment))
            ' Re-enters the setter on the UI thread, so the table is only ever changed from that
            ' thread.
            If Me.InvokeRequired Then
                Me.Invoke(New Action(Sub() Comments = value))
                Return
            End If
            ' The table is cleared before the empty check, so assigning Nothing or an empty
            ' sequence leaves no comments, though the grid is then not rebound.
            commentsTable.Rows.Clear()
            If value Is Nothing OrElse value.Count <= 0 Then Return
            ' One document server is reused for every comment, because assigning HtmlText replaces
            ' its previous content before RtfText is read.
            Using document As New RichEditDocumentServer()
                For Each comment As Struct_Comment In value
                    Dim row As DataRow = commentsTable.NewRow()
                    row("Agent") = comment.AgentName
                    row("Date") = comment.CommentDate
                    document.HtmlText = comment.Comment
                    row("Comment") = document.RtfText
                    commentsTable.Rows.Add(row)
                    ' Marks each loaded row unchanged, so loaded comments are not treated as
                    ' pending additions.
                    commentsTable.AcceptChanges()
                Next comment
            End Using

            Me.InvokeIfRequired(
                Sub()
                    CommentsGridControl.DataSource = commentsTable
                    CommentsGridView.RefreshData()
                End Sub
            )
        End Set
    End Property

    ''' <summary>
    ''' Reverses the setter's conversion; a DBNull cell leaves that field at its default, so a row
    ''' added by the comment button but never given text yields a comment with agent and date only.
    ''' </summary>
    Private Function getComments() As IEnumerable(Of Struct_Comment)
        Dim list As New List(Of Struct_Comment)()
        Using document As New RichEditDocumentServer()
            For Each row As DataRow In commentsTable.Rows
                Dim comment As New Struct_Comment()
                If Not IsDBNull(row("Agent")) Then comment.AgentName = CStr(row("Agent"))
                If Not IsDBNull(row("Date")) Then comment.CommentDate = CDate(row("Date"))
                If Not IsDBNull(row("Comment")) Then
                    document.RtfText = CStr(row("Comment"))
                    comment.Comment = document.HtmlText
                End If
                list.Add(comment)
            Next row
        End Using
        Return list
    End Function

    Private Sub CommentsGridView_ShowingEditor(sender As Object, e As CancelEventArgs) Handles CommentsGridView.ShowingEditor
        Try
            ' The new-item row is filled with the current agent by InitNewRow.
            If CommentsGridView.IsNewItemRow(CommentsGridView.FocusedRowHandle) Then Return
            ' Uses the form's FocusedRowHandle, kept by FocusedRowChanged, to find the table row.
            ' Any exception, such as a stale index after a deletion or CStr on a DBNull Agent,
            ' cancels editing and refocuses row 0.
            Dim index As Integer = CommentsGridView.GetDataSourceRowIndex(FocusedRowHandle)
            Dim row As DataRow = commentsTable.Rows(index)
            If row Is Nothing Then Return
            If CStr(row("Agent")) <> API.Agent.Name Then
                e.Cancel = True
            End If
        Catch ex As Exception
            e.Cancel = True
            CommentsGridView.FocusedRowHandle = 0 'Prepare for deleted lines
        End Try
    End Sub

    Private Sub CommentsGridView_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs) Handles CommentsGridView.FocusedRowChanged
        ' Negative handles, such as the new-item row, fall back to the last row, so with 3 rows
        ' the stored handle becomes 2.
        If e.FocusedRowHandle >= 0 Then
            FocusedRowHandle = e.FocusedRowHandle
        Else
            FocusedRowHandle = CommentsGridView.RowCount - 1
        End If
    End Sub

    Private Sub CommentBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles CommentBarButtonItem.ItemClick
        Try
            ' The row is added straight to the table, then its index Count - 1 is mapped to a grid
            ' handle so the edit form opens on it.
            Dim newRow As DataRow = commentsTable.NewRow()
            newRow("Date") = ServerTime.Now
            newRow("Agent") = API.Agent.Name
            commentsTable.Rows.Add(newRow)
            CommentsGridView.RefreshData()
            Dim rowHandle As Integer = CommentsGridView.GetRowHandle(commentsTable.Rows.Count - 1)
            CommentsGridView.FocusedRowHandle = rowHandle
            CommentsGridView.ShowEditForm()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub MainRibbon_SizeChanged(sender As Object, e As EventArgs) Handles MainRibbon.SizeChanged
        If Not IsHandleCreated Then Return
        ' The splitter fills the space left after the ribbon, the comments grid and the custom bar
        ' (30 when absent), so a client height of 800 with a 150 ribbon and a 200 grid gives 800 -
        ' 150 - 200 - 30 = 420.
        HorizontalSplitterControl.Height = ClientSize.Height - MainRibbon.Height - CommentsGridControl.Height - If(CustomBar Is Nothing, 30, CustomBar.Height)
        HorizontalSplitterControl.Width = ClientSize.Width
        HorizontalSplitterControl.Location = New Point(0, MainRibbon.Height)
    End Sub

    Private Sub CommentsGridView_CalcRowHeight(sender As Object, e As RowHeightEventArgs) Handles CommentsGridView.CalcRowHeight
        Dim g As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        If g IsNot Nothing Then
            ' Every row gets the same fixed height of 50, whatever its comment length.
            e.RowHeight = 50
        End If
    End Sub
#End Region

#Region "CombinedGridView"
    Private Sub CommentsGridView_InitNewRow(sender As Object, e As InitNewRowEventArgs) Handles CommentsGridView.InitNewRow
        Dim g As DevExpress.XtraGrid.Views.Grid.GridView = DirectCast(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        ' Same stamping as the comment button, but for rows started from the grid's new-item row.
        g.SetRowCellValue(e.RowHandle, g.Columns("Agent"), API.Agent.Name)
        g.SetRowCellValue(e.RowHandle, g.Columns("Date"), ServerTime.Now)
    End Sub
#End Region


#Region "CommentsGridView"
    Private Sub CommentsGridView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles CommentsGridView.CustomDrawCell
        If e.Column.FieldName = "Date" Then
            ' Only the shown text is localized; the cell value stays a DateTime.
            e.DisplayText = Localizer.Localize(CDate(e.CellValue))
        End If
    End Sub
#End Region

    Private Sub BTN_AttachedData_Click(sender As Object, e As EventArgs) Handles BTN_AttachedData.Click
        ' The loop only checks whether API.Agent has any connected conversation; the editor is
        ' always for Me.WebChat, and Exit For limits it to one open or raise.
        For Each WC As VellaTo.GeneralDefinitions.Struct_Conversation In API.Conversations.Where(
            Function(C As VellaTo.GeneralDefinitions.Struct_Conversation)
                Return C.Agent = API.Agent AndAlso C.State = GeneralEnums.ConversationState.Connected
            End Function)
            ' AttachedDataEditForms is keyed by chat, so an existing editor is raised instead of
            ' opening a second one.
            If AttachedDataEditForm.AttachedDataEditForms.ContainsKey(Me.WebChat) Then
                Dim existingForm As AttachedDataEditForm = AttachedDataEditForm.AttachedDataEditForms(Me.WebChat)
                existingForm.BringToFront()
            Else
                Dim NewAttachedDataEditForm As New AttachedDataEditForm(API, Me.WebChat)
                NewAttachedDataEditForm.Show()
            End If
            Exit For
        Next
    End Sub

    Private Sub WebChatClientForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' An empty GUID is skipped, so only a registered form is removed.
            If Not String.IsNullOrEmpty(GUID) AndAlso WebChatClientForms.ContainsKey(GUID) Then
                WebChatClientForms.Remove(GUID)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Class
