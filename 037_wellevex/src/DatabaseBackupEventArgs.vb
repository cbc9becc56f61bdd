''' <summary>
''' Carries a backup file name paired with a Boolean state for handlers.
''' </summary>
Public Class DatabaseBackupEventArgs
    Inherits EventArgs

    Public BackupFile As String
    Public State As Boolean
End Class
