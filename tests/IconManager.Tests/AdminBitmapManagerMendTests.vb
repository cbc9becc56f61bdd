Imports IconManager

Public Class AdminBitmapManagerMendTests
    ''' <summary>A type or state without a small image gets no icon, as it gets no bitmap.</summary>
    <Fact>
    Public Sub ATypeWithoutAnImageGetsNoIcon()
        Dim bitmaps As New AdminBitmapManager()
        Assert.Null(bitmaps.GetAdminSmallIcon(AdminBitmapElementType.ADD, ElementSelectionState.Unselected))
        Assert.Null(bitmaps.GetAdminSmallIcon(AdminBitmapElementType.myCC, ElementSelectionState.Unconfigured))
        Assert.NotNull(bitmaps.GetAdminSmallIcon(AdminBitmapElementType.myCC, ElementSelectionState.Selected))
    End Sub

    ''' <summary>A type without a large image gets no slot (-1), as in the small lookup.</summary>
    <Fact>
    Public Sub ATypeWithoutALargeImageGetsNoIndex()
        Dim bitmaps As New AdminBitmapManager()
        Assert.Equal(-1, bitmaps.GetLargeBitmapIndex(AdminBitmapElementType.RoutingGroup, ElementSelectionState.Selected))
        Assert.Equal(-1, bitmaps.GetLargeBitmapIndex(AdminBitmapElementType.ADD, ElementSelectionState.Unselected))
    End Sub
End Class
