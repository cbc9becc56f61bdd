' Declares protobuf-net message contracts around Severity and SeverityMappingBase. They cover
' listing, saving and deleting single severities, saving a whole list, and saving, deleting and
' listing severity mappings. Each type is a plain MessageBase payload with one field numbered 1.
Imports wellevex.Messaging
Imports VellaTo.AlarmSystem

Namespace SeverityMessaging

    <ProtoBuf.ProtoContract()>
    Public Class MSG_Severities
        Inherits MessageBase


#Region "Property Severities"

        ''' <summary>
        ''' This list has no initializer, and an empty list is not written on the wire. A receiver
        ''' can therefore get Nothing and must check for it.
        ''' </summary>
        <ProtoBuf.ProtoMember(1)>
        Public Property Severities As List(Of Severity)


#End Region

    End Class


    <ProtoBuf.ProtoContract()>
    Public Class MSG_Save_Severity
        Inherits MessageBase


#Region "Property Severity"

        <ProtoBuf.ProtoMember(1)>
        Public Property Severity As Severity


#End Region

    End Class

    <ProtoBuf.ProtoContract()>
    Public Class MSG_Delete_Severity
        Inherits MessageBase


#Region "Property Severity"

        ''' <summary>
        ''' This carries the full record, but Severity's = operator compares only the level, not the
        ''' ID.
        ''' </summary>
        <ProtoBuf.ProtoMember(1)>
        Public Property Severity As Severity


#End Region

    End Class

    <ProtoBuf.ProtoContract()>
    Public Class MSG_Save_Severities
        Inherits MessageBase


#Region "Property Severities"

        <ProtoBuf.ProtoMember(1)>
        Public Property Severities As List(Of Severity)


#End Region

    End Class


    <ProtoBuf.ProtoContract()>
    Public Class MSG_Save_SeverityMapping
        Inherits MessageBase


#Region "Property Mapping"

        <ProtoBuf.ProtoMember(1)>
        Public Property Mapping As SeverityMappingBase


#End Region

    End Class


    <ProtoBuf.ProtoContract()>
    Public Class MSG_Delete_SeverityMapping
        Inherits MessageBase


#Region "Property Mapping"

        <ProtoBuf.ProtoMember(1)>
        Public Property Mapping As SeverityMappingBase


#End Region

    End Class

    <ProtoBuf.ProtoContract()>
    Public Class MSG_SeverityMappings
        Inherits MessageBase


#Region "Property Mappings"

        <ProtoBuf.ProtoMember(1)>
        Public Property Mappings As List(Of SeverityMappingBase)


#End Region


    End Class

End Namespace
