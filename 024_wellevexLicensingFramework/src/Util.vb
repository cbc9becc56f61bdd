Namespace Global.wellevex.Util

    ''' <summary>
    ''' Combines the hash codes of several values into one.
    ''' </summary>
    Public NotInheritable Class HashCodeCombiner
        Private Sub New()
        End Sub

        Public Shared Function CombineHashCodes(ParamArray values As Object()) As Integer
            Dim hash As Long = 17
            For Each value In values
                hash = (hash * 31 + If(value Is Nothing, 0, value.GetHashCode())) Mod Integer.MaxValue
            Next
            Return CInt(hash)
        End Function
    End Class

End Namespace
