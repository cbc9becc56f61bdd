Imports VellaTo
Imports VellaTo.WallboardMessaging

<Collection("Wallboard")>
Public Class WBAPITests

    <Fact>
    Public Sub AConfigurationForOtherPCsIsNotTaken()
        Dim api As New WBAPI.WBAPI With {.Name = "wb-2"}
        Dim own = api.Configuration

        api.HandleMessage(New MSG_Wallboard_Configuration With {
            .Configuration = New Struct_WallboardConfiguration With {.PCs = "WB-1,WB-20"},
            .Displays = New List(Of Struct_WallboardDisplayConfiguration) From {New Struct_WallboardDisplayConfiguration}})

        Assert.Same(own, api.Configuration)
        Assert.Empty(api.DisplayConfigurations)
    End Sub

End Class
