Imports VellaTo.GeneralMessaging
Imports VellaTo.Permissions
Imports VellaTo.Permissions.Base
Imports wellevex.Serializer
Imports Level = VellaTo.Permissions.Base.Permission

Public Class MessageAndPermissionTests

    <Fact>
    Public Sub MessageWithInheritedMembersComesBackAsItsOwnType()
        Dim sent As New MSG_Server_SystemConfigAndState With {.DatabaseName = "mcc", .DatabaseServer = "db1",
            .Activities = {New GeneralDefinitions.Struct_Activity With {.Name = "Break"}}}

        Dim received = ProtoBufSerializer.Deserialize(Of MSG_Server_Data)(ProtoBufSerializer.Serialize(Of MSG_Server_Data)(sent))

        Dim state = Assert.IsType(Of MSG_Server_SystemConfigAndState)(received)
        Assert.Equal("mcc", state.DatabaseName)
        Assert.Equal("db1", state.DatabaseServer)
        Assert.Equal("Break", state.Activities.Single().Name)
    End Sub

    <Fact>
    Public Sub PermissionSetAnswersSeeAndChangePerElement()
        Dim permissions As New PermissionSet(Of General_PermissionElement)
        permissions.Add(General_PermissionElement.SkinTheme, Level.Read)
        permissions.Add(General_PermissionElement.PBXLogin, Level.Full)

        ' Read lets the element be seen but not changed; Full allows both; an element never added has neither.
        Assert.True(permissions(General_PermissionElement.SkinTheme, Level.Read))
        Assert.False(permissions(General_PermissionElement.SkinTheme, Level.Full))
        Assert.True(permissions(General_PermissionElement.PBXLogin, Level.Read))
        Assert.True(permissions(General_PermissionElement.PBXLogin, Level.Full))
        Assert.False(permissions(General_PermissionElement.Dispatcher, Level.Read))
    End Sub

End Class
