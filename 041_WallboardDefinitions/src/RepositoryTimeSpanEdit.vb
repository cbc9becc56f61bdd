''' <summary>
''' The grid editor of the conditions editor's TimeSpan bounds: a text editor whose mask the
''' editor sets.
''' </summary>
Public Class RepositoryTimeSpanEdit
    Inherits DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
End Class
