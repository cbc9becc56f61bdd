' Converts Struct_ACD values into DisplayACD objects, either singly, as a list, or as the values
' of an integer-keyed dictionary.
Imports VellaTo.GeneralDefinitions
Imports wellevex.Client.GeneralDefinitions

Public Module Extensions

#Region "Extension Methods"

    Public Function ToDisplay(Value As Dictionary(Of Integer, Struct_ACD)) As IEnumerable(Of DisplayACD)
        ' A Nothing input returns Nothing, not an empty sequence, and Select is lazy, so
        ' DisplayACD objects are built again on each enumeration.
        Return Value?.Values.Select(Function(V) New DisplayACD(V))
    End Function

    Public Function ToDisplay(Value As List(Of Struct_ACD)) As IEnumerable(Of DisplayACD)
        Return Value?.Select(Function(V) New DisplayACD(V))
    End Function

    Public Function ToDisplay(Value As Struct_ACD) As DisplayACD
        Return New DisplayACD(Value)
    End Function


#End Region

End Module
