''' <summary>
''' Qualification levels: a lower number is a better level; Integer.MaxValue (and a negative
''' value, the unset marker) mean no qualification. A minimum of Integer.MaxValue accepts any
''' qualification.
''' </summary>
Public Module KnowledgeLevel

    Public Function IsQualified(level As Integer, minLevel As Integer) As Boolean
        Return level >= 0 AndAlso level <> Integer.MaxValue AndAlso level <= minLevel
    End Function

    Public Function IsBetter(levelA As Integer, levelB As Integer) As Boolean
        Return levelA < levelB
    End Function

    Public Function IsBetterOrEqual(levelA As Integer, levelB As Integer) As Boolean
        Return levelA <= levelB
    End Function

    Public Function IsWorse(levelA As Integer, levelB As Integer) As Boolean
        Return levelA > levelB
    End Function

    Public Function IsWorseOrEqual(levelA As Integer, levelB As Integer) As Boolean
        Return levelA >= levelB
    End Function

    Public Function AreEqual(levelA As Integer, levelB As Integer) As Boolean
        Return levelA = levelB
    End Function

    ''' <summary>The better of two levels; a level without qualification never wins over a qualified one.</summary>
    Public Function GetBetter(levelA As Integer, levelB As Integer) As Integer
        If Not IsQualified(levelA, Integer.MaxValue) Then Return levelB
        If Not IsQualified(levelB, Integer.MaxValue) Then Return levelA
        Return If(IsBetter(levelA, levelB), levelA, levelB)
    End Function

    Public Function GetWorse(levelA As Integer, levelB As Integer) As Integer
        Return If(IsWorse(levelA, levelB), levelA, levelB)
    End Function

    ''' <summary>
    ''' The best qualified level among the entries; Integer.MaxValue when none is qualified.
    ''' </summary>
    Public Function GetBest(Of T)(entries As IEnumerable(Of T), level As Func(Of T, Integer)) As Integer
        Dim best As Integer = Integer.MaxValue
        If entries Is Nothing Then Return best
        For Each entry As T In entries
            Dim value As Integer = level(entry)
            If IsQualified(value, Integer.MaxValue) AndAlso IsBetter(value, best) Then best = value
        Next
        Return best
    End Function

End Module
