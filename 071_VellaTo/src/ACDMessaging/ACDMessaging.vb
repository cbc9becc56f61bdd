' Defines the protobuf-net message contracts that carry automatic call distribution data:
' per-skill queries, transfers of one or all ACD configurations with their mail and fax settings,
' and save, copy and delete requests. Every class inherits MessageBase and is marked
' ProtoContract, so each ProtoMember number is the field's identity on the wire. Renaming a field
' is harmless, but renumbering or reusing a number breaks exchange with peers built from the old
' layout. Each query class holds both the Skill it concerns and the field for its result.
Imports System.Collections.Generic
Imports wellevex.Messaging
Imports ProtoBuf
Imports VellaTo.GeneralDefinitions

Namespace ACDMessaging
    <ProtoContract()>
    Public Class MSG_ACD_IsCalendarOpen
        Inherits MessageBase
        ''' <summary>
        ''' Skill is a string key in these query messages, while MSG_ACD and the campaign messages
        ''' identify skills by an integer SkillID.
        ''' </summary>
        <ProtoMember(1)>
        Public Skill As String
        <ProtoMember(2)>
        Public IsOpen As Boolean
    End Class

    <ProtoContract()>
    Public Class MSG_ACD_IsHolidayOpen
        Inherits MessageBase
        <ProtoMember(1)>
        Public Skill As String
        <ProtoMember(2)>
        Public IsOpen As Boolean
    End Class

    <ProtoContract()>
    Public Class MSG_ACD_IsManualOpen
        Inherits MessageBase
        <ProtoMember(1)>
        Public Skill As String
        <ProtoMember(2)>
        Public IsOpen As Boolean
    End Class

    <ProtoContract()>
    Public Class MSG_ACD_GetNumberOfWaitingPlaces
        Inherits MessageBase
        <ProtoMember(1)>
        Public Skill As String
        <ProtoMember(2)>
        Public NumberOfWaitingPlaces As Integer
    End Class

    <ProtoContract()>
    Public Class MSG_ACD_GetAVGWaitTime
        Inherits MessageBase
        <ProtoMember(1)>
        Public Skill As String
        ''' <summary>
        ''' Four averages share one message, one per channel, and tags 2 to 5 fix their place on the
        ''' wire, so an added channel must take tag 6 rather than be inserted between them.
        ''' </summary>
        <ProtoMember(2)>
        Public AVGWaitTime As Double
        <ProtoMember(3)>
        Public AVGFaxWaitTime As Double
        <ProtoMember(4)>
        Public AVGEMailWaitTime As Double
        <ProtoMember(5)>
        Public AVGWebChatWaitTime As Double
    End Class

    <ProtoContract()>
    Public Class MSG_ACD_GetAVGConnectTime
        Inherits MessageBase
        <ProtoMember(1)>
        Public Skill As String
        <ProtoMember(2)>
        Public AVGConnectTime As Double
        <ProtoMember(3)>
        Public AVGFaxConnectTime As Double
        <ProtoMember(4)>
        Public AVGEMailConnectTime As Double
        <ProtoMember(5)>
        Public AVGWebChatConnectTime As Double
    End Class

    <ProtoContract()>
    Public Class MSG_ACD_GetExpectedWaitTime
        Inherits MessageBase
        <ProtoMember(1)>
        Public Skill As String
        <ProtoMember(2)>
        Public ExpectedWaitTime As Double
    End Class

    <ProtoContract()>
    Public Class MSG_ACD_GetNumberOfAgents
        Inherits MessageBase
        <ProtoMember(1)>
        Public Skill As String
        <ProtoMember(2)>
        Public Language As String
        <ProtoMember(3)>
        Public Available As Boolean
        <ProtoMember(4)>
        Public NumberOfAgents As Integer
        ''' <summary>
        ''' useEscalatableAgentsOnly sits at tag 5, after the count at tag 4; new members must take
        ''' new numbers, so tag order need not follow meaning.
        ''' </summary>
        <ProtoMember(5)>
        Public useEscalatableAgentsOnly As Boolean
    End Class

    <ProtoContract()>
    Public Class MSG_ACDs
        Inherits MessageBase
        ''' <summary>
        ''' All three dictionaries use integer keys, and the e-mail and fax dictionaries share the
        ''' MailConfiguration value type, so the member, not the value, tells which channel a
        ''' configuration belongs to.
        ''' </summary>
        <ProtoMember(1)>
        Public ACDs As Dictionary(Of Integer, Struct_ACD)
        <ProtoMember(2)>
        Public EMailConfigurations As Dictionary(Of Integer, MailConfiguration)
        <ProtoMember(3)>
        Public FaxConfigurations As Dictionary(Of Integer, MailConfiguration)

        ''' <summary>
        ''' Reports the runtime type name and the ACD count, with a Nothing dictionary counted as 0
        ''' instead of throwing: 3 entries trace as "&lt;type&gt; :: ACDs[3]", while both an empty
        ''' and a missing dictionary give "ACDs[0]".
        ''' </summary>
        Public Overrides ReadOnly Property TraceString As String
            Get
                Return String.Format("{0} :: ACDs[{1}]",
                                                 Me.GetType().ToString(),
                                                 If(Me.ACDs IsNot Nothing, Me.ACDs.Count, 0))
            End Get
        End Property
    End Class

    <ProtoContract()>
    Public Class MSG_ACD
        Inherits MessageBase
        <ProtoMember(1)>
        Public SkillID As Integer
        <ProtoMember(2)>
        Public ACD As Struct_ACD
        <ProtoMember(3)>
        Public EmailConfiguration As MailConfiguration
        <ProtoMember(4)>
        Public FaxConfiguration As MailConfiguration

        ''' <summary>
        ''' Appends directly to the base trace text with no separator: SkillID 7 and an ACD named
        ''' Sales add "SkillID[7] ACD[Sales]", and a missing ACD yields "ACD[]" rather than a null
        ''' dereference.
        ''' </summary>
        Public Overrides ReadOnly Property TraceString As String
            Get
                Return String.Format("{0}SkillID[{1}] ACD[{2}]", MyBase.TraceString, Me.SkillID, If(Me.ACD IsNot Nothing, Me.ACD.Name, ""))
            End Get
        End Property
    End Class

    <ProtoContract()>
    Public Class MSG_Save_ACD
        Inherits MessageBase
        <ProtoMember(1)>
        Public ACD As Struct_ACD
        <ProtoMember(2)>
        Public EmailConfiguration As MailConfiguration
        <ProtoMember(3)>
        Public FaxConfiguration As MailConfiguration
    End Class

    <ProtoContract()>
    Public Class MSG_Copy_ACDSettings
        Inherits MessageBase
        <ProtoMember(1)>
        Public From As Integer
        ''' <summary>
        ''' To is a reserved word in Visual Basic, so the brackets are needed to use it as a field
        ''' name; the same From/To shape recurs in the campaign and language-group copy messages.
        ''' </summary>
        <ProtoMember(2)>
        Public [To] As IEnumerable(Of Integer)
    End Class

    <ProtoContract()>
    Public Class MSG_Delete_ACD
        Inherits MessageBase
        ''' <summary>
        ''' Carries the whole Struct_ACD rather than just an identifier, so the sender needs the
        ''' full record to build this message.
        ''' </summary>
        <ProtoMember(1)>
        Public ACD As Struct_ACD
    End Class
End Namespace
