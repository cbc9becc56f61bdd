Imports IconManager

Public Class IconManagerTests
    <Fact>
    Public Sub ImagesComeInTheAskedSize()
        Dim icons As New IconManager()
        Assert.Equal(New Size(16, 16), icons.GetImage(WrapupType.Manual, IconSize.Small).Size)
        Assert.Equal(New Size(32, 32), icons.GetImage(WrapupType.Manual, IconSize.Medium).Size)
        Assert.Equal(New Size(32, 32), icons.GetImage(ActivityType.WithCalls, IconSize.Medium).Size)
        Assert.Equal(New Size(16, 16), icons.GetImage(MicromuteType.Muted, IconSize.Small).Size)
    End Sub

    <Fact>
    Public Sub SkillGroupImagesComeInTheAskedSize()
        Dim icons As New IconManager()
        Assert.Equal(New Size(32, 32), icons.GetImage(New VellaTo.GeneralDefinitions.Struct_SkillGroup(), IconSize.Medium).Size)
        Assert.Equal(New Size(16, 16), icons.GetImage(New VellaTo.GeneralDefinitions.Struct_SkillGroup(), IconSize.Small).Size)
    End Sub

    <Fact>
    Public Sub ActivityImageHasNoThirdSize()
        Dim icons As New IconManager()
        Assert.Throws(Of ImageNotFoundExeption)(Function() icons.GetImage(ActivityType.Manual, CType(2, IconSize)))
    End Sub

    <Fact>
    Public Sub PerformanceIndicatorTypesHaveTheirOwnImage()
        Dim icons As New IconManager()
        Assert.Equal(New Size(32, 32), icons.GetImage(New wellevex.PerformanceIndicators.ACDPerformanceIndicator(), IconSize.Medium).Size)
        ' An unknown type gets the 16-pixel black X whatever size is asked.
        Dim unknown As New wellevex.PerformanceIndicators.ACDPerformanceIndicator With {.PerformanceIndicatorType = CType(99, VellaTo.AlarmSystem.PerformanceIndicatorType)}
        Assert.Equal(New Size(16, 16), icons.GetImage(unknown, IconSize.Medium).Size)
    End Sub

    <Fact>
    Public Sub EveryControlTypeHasAnImageInTheLayoutTreesStates()
        ' The layout customisation window's tree asks every value in gray and in green with the yellow badge.
        Dim icons As New IconManager()
        For Each control As VellaTo.ControlTypes In [Enum].GetValues(GetType(VellaTo.ControlTypes))
            Assert.Equal(New Size(16, 16), icons.GetImage(control, ControlState.GRAY, IconSize.Small)?.Size)
            Assert.Equal(New Size(16, 16), icons.GetImage(control, ControlState.GREENyellow, IconSize.Small)?.Size)
        Next
    End Sub

    <Fact>
    Public Sub AdminBitmapsAreCachedAndIndexed()
        Dim admin As New AdminBitmapManager()
        Dim small = admin.GetAdminSmallBitmap(AdminBitmapElementType.Server, ElementSelectionState.Selected)
        Dim large = admin.GetAdminLargeBitmap(AdminBitmapElementType.Supervisor, ElementSelectionState.Unselected)
        Assert.Equal(New Size(16, 16), small.Size)
        Assert.Equal(New Size(128, 128), large.Size)
        Assert.Same(small, admin.SmallBitmapArray()(admin.GetSmallBitmapIndex(AdminBitmapElementType.Server, ElementSelectionState.Selected)))
        Assert.Equal(-1, admin.GetLargeBitmapIndex(AdminBitmapElementType.Server, ElementSelectionState.Unconfigured))
    End Sub
End Class
