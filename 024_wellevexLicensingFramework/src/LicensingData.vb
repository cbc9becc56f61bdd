' Entity row pairing a caller-assigned integer ID, not generated by the database, with a byte
' payload.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema

Public Class LicensingData

    <Key, DatabaseGeneratedAttribute(DatabaseGeneratedOption.None)>
    Public Property ID As Integer

    Public Property Data As Byte()

End Class
