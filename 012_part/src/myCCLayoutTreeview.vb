' Layout customization tree that, after each base rebuild, drops one default node and gives
' second-level nodes agent control-type icons. Gray and green-yellow icons for every enum value
' are appended, and a node whose text starts with a type's localized name gets that type's gray
' icon.
Imports DevExpress.XtraLayout.Customization.Controls
Imports VellaTo
Imports IconManager
Imports wellevex.Localization

Public Class myCCLayoutTreeview
    Inherits LayoutTreeView

    Private ReadOnly AgentImageManager As IconManager.IconManager

    Public Sub New()
        AgentImageManager = New IconManager.IconManager()
    End Sub

    Protected Overrides Sub UpdateCoreTreeView(baseItem As Object, includeHiddenItems As Boolean)
        MyBase.UpdateCoreTreeView(baseItem, includeHiddenItems)

        ' Remove Default Items in menu
        Try
            ' Removes the fourth child of the second top-level node; if the tree is shorter, the
            ' exception is swallowed and the update continues.
            Dim tvn As TreeNode = Me.Nodes(1)
            tvn.Nodes.RemoveAt(3)
        Catch ex As Exception

        End Try

        ' Read after the base update, so it is the index where this call's gray set begins; each
        ' call appends both sets again.
        Dim imgcount As Integer = ImageList.Images.Count
        Dim itemcount As Integer = 0

        'add images
        For Each at As ControlTypes In [Enum].GetValues(GetType(ControlTypes))
            ImageList.Images.Add(AgentImageManager.GetImage(at, ControlState.GRAY, IconSize.Small))
        Next

        itemcount = ImageList.Images.Count

        For Each at As ControlTypes In [Enum].GetValues(GetType(ControlTypes))
            ImageList.Images.Add(AgentImageManager.GetImage(at, ControlState.GREENyellow, IconSize.Small))
        Next

        For Each tvn As TreeNode In Nodes
            If tvn.Nodes IsNot Nothing AndAlso tvn.Nodes.Count > 0 Then
                For Each tvnSub As TreeNode In tvn.Nodes
                    For Each at As ControlTypes In [Enum].GetValues(GetType(ControlTypes))
                        If tvnSub.Text.ToLower().StartsWith(Localizer.Localize(at).ToLower()) Then
                            ' The offset is the enum's numeric value: imgcount 10 and value 2 give
                            ' index 12, the third gray icon when values run 0, 1, 2 in order. The
                            ' first matching type wins.
                            tvnSub.ImageIndex = imgcount + CInt(at)
                            Exit For
                        End If
                    Next
                Next
            End If
        Next
    End Sub
End Class
