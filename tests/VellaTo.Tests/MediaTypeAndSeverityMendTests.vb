Imports VellaTo.AlarmSystem
Imports VellaTo.GeneralEnums

Public Class MediaTypeAndSeverityMendTests

    <Fact>
    Public Sub EveryMimeTableEntryNamesItsMediaType()
        Assert.Equal(MediaTypes.Image, GeneralEnumHelper.SupportedMimeTypes.First(Function(m) m.FileSuffix = "*.png").MediaTypeName)
        Assert.Equal(MediaTypes.x_world, GeneralEnumHelper.SupportedMimeTypes.First(Function(m) m.FileSuffix = "*.wrl").MediaTypeName)
        For Each entry In GeneralEnumHelper.SupportedMimeTypes
            Assert.Equal(entry.MimeType.Split("/"c)(0).Replace("-", "_"), entry.MediaTypeName.ToString(), StringComparer.OrdinalIgnoreCase)
        Next
    End Sub

    <Fact>
    Public Sub CombiningToHigherThresholdsInventsNoThresholdForASeverityNeitherMappingHas()
        Dim severities = Enumerable.Range(1, 3).Select(Function(level) New Severity With {.ID = level, .Severity = level, .Name = "Level " & level}).ToList()
        SeverityMappingBase.AllSeverities = severities
        Dim first As New SeverityMapping(Of Integer)(ValueOrder.Unordered)
        first.AddOrUpdate(severities(0), 5)
        Dim second As New SeverityMapping(Of Integer)(ValueOrder.Unordered)
        second.AddOrUpdate(severities(1), 7)

        Dim combined = first.CombineMapping(second, True)

        Assert.Equal("Level 1", combined.GetSeverity(5).Name)
        Assert.Equal("Level 2", combined.GetSeverity(7).Name)
        Assert.Null(combined.GetSeverity(0))
    End Sub

End Class
