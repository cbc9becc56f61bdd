' Declares protobuf-net message contracts, each derived from MessageBase, for exchanging
' boilerplate records: the full list, a single record, the records of one language, a lookup by
' integer ID, a deletion by ID and a save. Each type only carries data, and handling happens
' wherever these messages are received.
Imports wellevex.Messaging

Namespace BoilerPlateMessages
''' <summary>
''' With this message all boilerplates could be send without the Contents
''' </summary>
<ProtoBuf.ProtoContract()>
Public Class MSG_BoilerPlates_WithoutContents
        Inherits MessageBase


#Region "Property BoilerPlates"

        ''' <summary>
        ''' The list starts empty because protobuf-net does not write an empty collection. With the
        ''' initializer, an empty collection still arrives as an empty list rather than Nothing.
        ''' </summary>
        <ProtoBuf.ProtoMember(1)>
    Public Property BoilerPlates As List(Of GeneralDefinitions.Struct_BoilerPlate) = New List(Of GeneralDefinitions.Struct_BoilerPlate)


#End Region

    End Class

    <ProtoBuf.ProtoContract()>
    Public Class MSG_BoilerPlate
        Inherits MessageBase


#Region "Property BoilerPlate"

        <ProtoBuf.ProtoMember(1)>
        Public Property BoilerPlate As GeneralDefinitions.Struct_BoilerPlate

#End Region

    End Class

    <ProtoBuf.ProtoContract()>
    Public Class MSG_BoilerPlate_By_Language
        Inherits MessageBase


#Region "Property Language"

        <ProtoBuf.ProtoMember(1)>
        Public Property Language As GeneralDefinitions.Struct_Language

#End Region


#Region "Property BoilerPlates"

        <ProtoBuf.ProtoMember(2)>
        Public Property BoilerPlates As List(Of GeneralDefinitions.Struct_BoilerPlate) = New List(Of GeneralDefinitions.Struct_BoilerPlate)


#End Region

    End Class

    ''' <summary>
    ''' ID and BoilerPlate are separate fields, so the ID is still written when BoilerPlate is
    ''' Nothing.
    ''' </summary>
    <ProtoBuf.ProtoContract()>
    Public Class MSG_BoilerPlate_By_ID
        Inherits MessageBase


#Region "Property ID"

        <ProtoBuf.ProtoMember(1)>
        Public Property ID As Integer

#End Region


#Region "Property BoilerPlate"

        <ProtoBuf.ProtoMember(2)>
        Public Property BoilerPlate As GeneralDefinitions.Struct_BoilerPlate


#End Region

    End Class

    <ProtoBuf.ProtoContract()>
    Public Class MSG_Delete_BoilerPlate
        Inherits MessageBase


#Region "Property ID"

        <ProtoBuf.ProtoMember(1)>
        Public Property ID As Integer

#End Region

    End Class
    <ProtoBuf.ProtoContract()>
    Public Class MSG_Set_BoilerPlate
        Inherits MessageBase


#Region "Property BoilerPlate"

        <ProtoBuf.ProtoMember(1)>
        Public Property BoilerPlate As GeneralDefinitions.Struct_BoilerPlate

#End Region

    End Class


End Namespace
