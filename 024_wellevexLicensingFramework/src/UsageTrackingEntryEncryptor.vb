''' <summary>
''' Encrypts and decrypts the UsageTrackingEntry held in a StatisticsData row.
''' </summary>
Public Class UsageTrackingEntryEncryptor
    Private ReadOnly _encryptor As New ObjectEncryptor

    Public Function Encrypt(entry As UsageTrackingEntry) As Byte()
        Return _encryptor.Encrypt(entry)
    End Function

    Public Function Decrypt(data As Byte()) As UsageTrackingEntry
        Return _encryptor.Decrypt(Of UsageTrackingEntry)(data)
    End Function
End Class
