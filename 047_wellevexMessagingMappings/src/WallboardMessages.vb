' Maps wallboard message tags to their message types in a public list that the module's Sub New
' fills once, before any member of the module is first used. The eleven tags run from 4002 to 4017
' with gaps, so an entry's list index cannot be worked out from its tag.
Imports VellaTo.SharedTypes


Public Module WallboardMessages

    Public WallboardMessageMapping As New List(Of MessageMapping)

    Sub New()
        Dim x = WallboardMessageMapping

        x.add(4002, GetType(VellaTo.WallboardMessaging.MSG_Wallboard_Register))
        x.add(4003, GetType(VellaTo.WallboardMessaging.MSG_Wallboard_Configuration))
        x.add(4008, GetType(VellaTo.WallboardMessaging.MSG_Wallboard_Unregister))
        x.add(4010, GetType(VellaTo.WallboardMessaging.MSG_Save_Wallboard_Display))
        x.add(4011, GetType(VellaTo.WallboardMessaging.MSG_Wallboard_Displays))
        x.add(4012, GetType(VellaTo.WallboardMessaging.MSG_Delete_Wallboard_Display))
        x.add(4013, GetType(VellaTo.WallboardMessaging.MSG_Save_Wallboard_Configuration))
        x.add(4014, GetType(VellaTo.WallboardMessaging.MSG_Wallboard_Configurations))
        x.add(4015, GetType(VellaTo.WallboardMessaging.MSG_Delete_Wallboard_Configuration))
        x.add(4016, GetType(VellaTo.WallboardMessaging.MSG_Wallboard_LoggedinDevicesChanged))

        x.add(4017, GetType(VellaTo.WallboardMessaging.MSG_Wallboard_TraceSettings))

    End Sub

End Module
