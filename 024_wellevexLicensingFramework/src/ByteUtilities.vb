''' <summary>
''' Splits a byte into its two 4-bit halves and joins them back: 171 gives high 10 and low 11, and
''' 16 * 10 + 11 rebuilds 171.
''' </summary>
Public Class ByteUtilities
    Public Shared Function GetHighHalfByte(b As Byte) As Byte
        Try
            Return b \ 16
        Catch ex As Exception

        End Try

        Return Nothing
    End Function

    Public Shared Function GetLowHalfByte(b As Byte) As Byte
        Try
            Return b Mod 16
        Catch ex As Exception

        End Try

        Return Nothing
    End Function

    Public Shared Sub ByteToHalfBytes(b As Byte, ByRef highHalfByteValue As Byte, ByRef lowHalfByteValue As Byte)
        Try
            highHalfByteValue = GetHighHalfByte(b)
            lowHalfByteValue = GetLowHalfByte(b)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Meaningful only for halves in 0–15; larger values push the result past one byte.
    ''' </summary>
    Public Shared Function GetByteFromHalfBytes(highHalfByteValue As Byte, lowHalfByteValue As Byte) As Byte
        Try
            Return (16 * highHalfByteValue) + lowHalfByteValue
        Catch ex As Exception

        End Try

        Return Nothing
    End Function
End Class
