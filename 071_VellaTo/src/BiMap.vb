''' <summary>
''' Keeps a one-to-one pairing between TFirst and TSecond values in two dictionaries, one per lookup
''' direction, which stay mirror images because TryAddValues writes both together; each failure
''' comes back as False rather than being thrown.
''' </summary>
Public Class BiMap(Of TFirst, TSecond)
    Private ReadOnly Dict1 As New Dictionary(Of TFirst, TSecond)
    Private ReadOnly Dict2 As New Dictionary(Of TSecond, TFirst)

    Public Function ContainsFirstValue(Value As TFirst) As Boolean
        Return Dict1.ContainsKey(Value)
    End Function

    Public Function ContainsSecondValue(Value As TSecond) As Boolean
        Return Dict2.ContainsKey(Value)
    End Function

    Public Function TryAddValues(Value1 As TFirst, Value2 As TSecond) As Boolean
        Try
            ' A pair is rejected when either side already exists, which keeps each value linked to
            ' exactly one partner; a duplicate returns False and changes nothing.
            If Not Dict1.ContainsKey(Value1) AndAlso Not Dict2.ContainsKey(Value2) Then
                Dict1.Add(Value1, Value2)
                Dict2.Add(Value2, Value1)
                Return True
            End If

        Catch ex As Exception

        End Try
        Return False
    End Function

    Public Function TryGetFirstValue(Value2 As TSecond, ByRef Value1 As TFirst) As Boolean
        Try
            Value1 = Dict2.Item(Value2)
            Return True
        Catch ex As Exception

        End Try
        Return False
    End Function

    Public Function TryGetSecondValue(Value1 As TFirst, ByRef Value2 As TSecond) As Boolean
        Try
            Value2 = Dict1.Item(Value1)
            Return True
        Catch ex As Exception

        End Try
        Return False
    End Function
End Class
