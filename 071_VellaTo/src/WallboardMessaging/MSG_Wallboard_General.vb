' Declares the protobuf-net messages a wallboard uses to register, to receive its configuration
' with its display list, and to unregister, with the string Name identifying it in both register
' and unregister.
Namespace WallboardMessaging

	<ProtoBuf.ProtoContract(EnumPassthru:=True)>
	Public Class MSG_Wallboard_Register
		Inherits wellevex.Messaging.MessageBase

		''' <summary>
		''' Tag 1 stays declared though obsolete so it is not reused; tag 3 is not assigned in this
		''' class.
		''' </summary>
		<ProtoBuf.ProtoMember(1)>
		<Obsolete("Name is used as identifier.")>
		Public Property ObsoleteID As Integer

		<ProtoBuf.ProtoMember(2)>
		Public Property ServerTime As Date

		<ProtoBuf.ProtoMember(4)>
		Public Property Version As wellevex.Versioning.VersionNumber

		<ProtoBuf.ProtoMember(5)>
		Public Property Name As String

	End Class

	<ProtoBuf.ProtoContract>
	Public Class MSG_Wallboard_Configuration
		Inherits wellevex.Messaging.MessageBase

		<ProtoBuf.ProtoMember(1)>
		Public Configuration As Struct_WallboardConfiguration

		<ProtoBuf.ProtoMember(2)>
		Public Property Displays As List(Of Struct_WallboardDisplayConfiguration)

	End Class

    <ProtoBuf.ProtoContract>
    Public Class MSG_Wallboard_Unregister
        Inherits wellevex.Messaging.MessageBase

        ''' <summary>
        ''' Kept only to reserve tag 1; Name at tag 3 carries the identity.
        ''' </summary>
        <ProtoBuf.ProtoMember(1)>
        <Obsolete("Unused.")>
        Public obsoleteID As Integer

        <ProtoBuf.ProtoMember(2)>
        Public Property Reason As wellevex.UnregisterReason

		<ProtoBuf.ProtoMember(3)>
		Public Property Name As String

    End Class

End Namespace
