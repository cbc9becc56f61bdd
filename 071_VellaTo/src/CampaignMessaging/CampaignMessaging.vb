' Protobuf-net message contracts for outbound campaigns. They cover per-skill dialing figures,
' single and bulk campaign transfers, a manual open flag, and save, delete and copy requests. A
' set of ODBC browsing messages narrows step by step: data sources, then the tables of one source,
' then the fields of one table. Each of these carries the Struct_Campaign it concerns alongside
' its result. ProtoMember numbers are the wire identity of each field and must not be reused or
' renumbered.
Imports System.Collections.Generic
Imports wellevex.Messaging
Imports ProtoBuf
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralStructures

Namespace CampaignMessaging

    <ProtoContract()>
    Public Class MSG_Campaign_EffectiveOverdial
        Inherits MessageBase
        ''' <summary>
        ''' Campaign figures are keyed by integer SkillID, while the open-state and exception
        ''' messages use CampaignID.
        ''' </summary>
        <ProtoMember(1)>
        Public SkillID As Integer
        <ProtoMember(2)>
        Public EffectiveOverdial As Double
    End Class

    <ProtoContract()>
    Public Class MSG_Campaign_CachedData
        Inherits MessageBase
        <ProtoMember(1)>
        Public SkillID As Integer
        <ProtoMember(2)>
        Public CachedNew As Integer
        <ProtoMember(3)>
        Public CachedRedialers As Integer
    End Class

    <ProtoContract()>
    Public Class MSG_Campaign_Dict
        Inherits MessageBase
        ''' <summary>
        ''' MSG_Campaign_Dict and MSG_Save_CampaignList have the same shape, a dictionary keyed by
        ''' integer, so only the message type distinguishes them.
        ''' </summary>
        <ProtoMember(1)>
        Public Campaigns As Dictionary(Of Integer, Struct_Campaign)
    End Class

    <ProtoContract()>
    Public Class MSG_Campaign
        Inherits MessageBase
        <ProtoMember(1)>
        Public Campaign As Struct_Campaign
    End Class

    <ProtoContract()>
    Public Class MSG_Campaign_ManualOpenState
        Inherits MessageBase
        <ProtoMember(1)>
        Public CampaignID As Integer
        <ProtoMember(2)>
        Public State As Boolean
    End Class

    <ProtoContract()>
    Public Class MSG_Save_CampaignList
        Inherits MessageBase
        <ProtoMember(1)>
        Public Campaigns As Dictionary(Of Integer, Struct_Campaign)
    End Class

    <ProtoContract()>
    Public Class MSG_Save_Campaign
        Inherits MessageBase
        <ProtoMember(1)>
        Public Campaign As Struct_Campaign
    End Class

    <ProtoContract()>
    Public Class MSG_Delete_Campaign
        Inherits MessageBase
        <ProtoMember(1)>
        Public Campaign As Struct_Campaign
    End Class

    <ProtoContract()>
    Public Class MSG_All_ODBCDataSources
        Inherits MessageBase
        ''' <summary>
        ''' Keyed by String, unlike the integer-keyed record dictionaries; the next two messages
        ''' carry the chosen source name, and then the table name, along with their results.
        ''' </summary>
        <ProtoMember(1)>
        Public ODBCDataSources As Dictionary(Of String, String)
        <ProtoMember(2)>
        Public Campaign As Struct_Campaign
    End Class

    <ProtoContract()>
    Public Class MSG_All_ODBCDataSourceTables
        Inherits MessageBase
        <ProtoMember(1)>
        Public ODBCDataSource As String
        <ProtoMember(2)>
        Public ODBCDataTables As Dictionary(Of String, String)
        <ProtoMember(3)>
        Public Campaign As Struct_Campaign
    End Class

    <ProtoContract()>
    Public Class MSG_All_ODBCDataSourceTableFields
        Inherits MessageBase
        <ProtoMember(1)>
        Public ODBCDataSource As String
        <ProtoMember(2)>
        Public ODBCDataTable As String
        ''' <summary>
        ''' Maps each field name to an ODBCField; with tags 1 and 2 the message names exactly which
        ''' source and table these fields belong to.
        ''' </summary>
        <ProtoMember(3)>
        Public ODBCDataTableFields As Dictionary(Of String, ODBCField)
        <ProtoMember(4)>
        Public Campaign As Struct_Campaign
    End Class

    <ProtoContract()>
    Public Class MSG_ODBCSourceCheckConnect
        Inherits MessageBase
        ''' <summary>
        ''' Success travels together with an ErrorMessage and a Struct_Contact, so a single reply
        ''' holds the outcome, its text and a contact record.
        ''' </summary>
        <ProtoMember(1)>
        Public Success As TriState
        <ProtoMember(2)>
        Public ErrorMessage As String
        <ProtoMember(3)>
        Public Customer As Struct_Contact
        <ProtoMember(4)>
        Public Campaign As Struct_Campaign
    End Class

    <ProtoContract()>
    Public Class MSG_Campaign_Exception
        Inherits MessageBase
        <ProtoMember(1)>
        Public CampaignID As Integer
        ''' <summary>
        ''' The brackets let Exception serve as a field name; it and ExceptionString are both plain
        ''' strings, so no exception object crosses the wire, only text.
        ''' </summary>
        <ProtoMember(2)>
        Public [Exception] As String
        <ProtoMember(3)>
        Public ExceptionString As String
    End Class

    <ProtoContract()>
    Public Class MSG_PowerDialerLogonTest
        Inherits MessageBase
        <ProtoMember(1)>
        Public PowerDialerLogonData As Struct_PowerDialerLogonData
        <ProtoMember(2)>
        Public Result As String
    End Class

    <ProtoContract()>
    Public Class MSG_Copy_CampaignSettings
        Inherits MessageBase
        <ProtoMember(1)>
        Public From As Integer
        ''' <summary>
        ''' Same From/To copy shape as the ACD and language-group copy messages, with To bracketed
        ''' as a reserved word.
        ''' </summary>
        <ProtoMember(2)>
        Public [To] As IEnumerable(Of Integer)
    End Class
End Namespace
