Imports wellevex.Versioning

Public Class VersionNumberTests
    <Fact>
    Public Sub ParsesAndComparesPartByPart()
        Dim v As New VersionNumber("5.2.10.7")
        Assert.Equal("05.002.010.00007", v.ToString())
        Assert.True(New VersionNumber("5.10.0.0") > New VersionNumber("5.9.99.99"))
        Assert.True(New VersionNumber(5, 2, 10, 7) = v)
        Assert.True(v < New VersionNumber("5.2.10.8"))
        Assert.Equal(0, v.CompareTo(v.DeepClone()))
    End Sub

    <Fact>
    Public Sub BadTextGivesZeroVersion()
        Assert.Equal(New VersionNumber(0, 0, 0, 0), New VersionNumber("not a version"))
        Assert.Equal(New VersionNumber(0, 0, 0, 0), New VersionNumber(1, 2, 3, -1))
    End Sub

    <Fact>
    Public Sub AdminCompareVersionOfATwoPartVersionKeepsItsNumbers()
        Assert.Equal(New VersionNumber(1, 2, 0, 0), New VersionNumber("1.2").AdminCompareVersion)
    End Sub
End Class
