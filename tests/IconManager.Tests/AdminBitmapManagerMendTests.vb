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
End Class
