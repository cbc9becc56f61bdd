''' <summary>
''' Carries a list of backup names; the list starts as Nothing.
''' </summary>
Public Class DatabaseBackupsEventArgs
    Inherits EventArgs

    Public Backups As Generic.List(Of String)
End Class
