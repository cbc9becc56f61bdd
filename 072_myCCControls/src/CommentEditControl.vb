Imports DevExpress.XtraRichEdit

''' <summary>
''' The edit form of the comments grid in the web chat window: the comment of the row as rich
''' text. Read only when the chat is only displayed.
''' </summary>
Public Class CommentEditControl
    Inherits DevExpress.XtraGrid.Views.Grid.EditFormUserControl

    Friend WithEvents CommentRichEdit As RichEditControl

    Public Sub New(API As wellevex.Agent.AgentAPI, DisplayOnly As Boolean)
        CommentRichEdit = New RichEditControl With {.Name = "CommentRichEdit", .Dock = DockStyle.Fill, .ReadOnly = DisplayOnly}
        Me.Size = New Size(500, 200)
        Me.Controls.Add(CommentRichEdit)
        ' The Comment column holds RTF, which getComments turns into HTML.
        SetBoundFieldName(CommentRichEdit, "Comment")
        SetBoundPropertyName(CommentRichEdit, "RtfText")
    End Sub

End Class
