''' <summary>
''' Holds eight bits, index 0 being the least significant, and converts between them and one byte:
''' EncodedBits packs the bits into a value, and its setter unpacks a byte back into them.
''' </summary>
Public Class BitEncoder
    Private _bits As Byte()

    Sub New()
        Me._bits = {0, 0, 0, 0, 0, 0, 0, 0}
    End Sub

    Default Property Bit(i As Integer) As Byte
        Get
            Return Me._bits(i)
        End Get
        Set(value As Byte)
            ' Only the lowest bit of the value is kept, so setting 3 stores 1.
            Me._bits(i) = value Mod 2
        End Set
    End Property

    Property EncodedBits As Byte
        Get
            Dim result As Byte = Nothing
            Dim factor As Integer = 1

            For i As Integer = 0 To 7
                result += Me._bits(i) * factor
                factor = factor * 2
            Next

            Return result


        End Get
        Set(value As Byte)
            For i As Integer = 0 To 7
                Me._bits(i) = value Mod 2
                value = value \ 2
            Next
        End Set
    End Property

End Class
