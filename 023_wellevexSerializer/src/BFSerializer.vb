' Turns objects into byte arrays and back with BinaryFormatter. The generic Deserialize also casts
' the result to T, and it logs failures instead of throwing them.
Imports System
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports wellevex.Tracing

Public Module BFSerializer

    Public Function Serialize(Obj As Object) As Byte()
        ' Passing in Nothing gives back Nothing, not an empty array.
        If Obj Is Nothing Then Return Nothing
        Dim bf As New BinaryFormatter
        Dim ms As New MemoryStream
        bf.Serialize(ms, Obj)
        Return ms.ToArray()
    End Function

    Public Function Deserialize(Bytes() As Byte) As Object
        Dim ms As New MemoryStream
        Dim BF As New BinaryFormatter
        ms.Write(Bytes, 0, Bytes.Length)
        ' Writing leaves the stream's position at its end, so it is rewound before reading.
        ms.Position = 0
        Return BF.Deserialize(ms)
    End Function

    Public Function Deserialize(Of T)(Bytes() As Byte) As T
        Try
            Dim ms As New MemoryStream
            Dim BF As New BinaryFormatter
            ms.Write(Bytes, 0, Bytes.Length)
            ms.Position = 0
            Return CType(BF.Deserialize(ms), T)
        Catch ex As Exception
            ' Any failure, including a cast to T that does not fit, is logged, and then Nothing is
            ' returned.
            TraceObjects.DefaultTrace.Error(ex)
        End Try
        Return Nothing
    End Function


End Module
