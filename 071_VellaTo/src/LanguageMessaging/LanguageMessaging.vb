' Protobuf-net contracts for languages, language qualifications and language groups. Each has a
' keyed listing and single save and delete messages, and some also have bulk save or copy. Two
' listing messages override ToString to print their type name and entry count. Saving a language
' group also carries a dictionary of agents keyed by Long.
Imports System.Collections.Generic
Imports wellevex.Messaging
Imports ProtoBuf
Imports VellaTo.GeneralDefinitions

Namespace LanguageMessaging

    <ProtoContract()>
    Public Class MSG_Languages
        Inherits MessageBase
        <ProtoMember(1)>
        Public Languages As Dictionary(Of Integer, Struct_Language)

        ''' <summary>
        ''' Prints the entry count, or "-" when the dictionary is Nothing, so 12 languages show as
        ''' "MSG_Languages 12". Unlike the ACD TraceString, this tells a missing dictionary apart
        ''' from an empty one, which prints 0.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return "MSG_Languages " & If(Languages IsNot Nothing, Languages.Count.ToString, "-")
        End Function
    End Class

    <ProtoContract()>
    Public Class MSG_Save_Language
        Inherits MessageBase
        <ProtoMember(1)>
        Public Language As Struct_Language
    End Class

    <ProtoContract()>
    Public Class MSG_Delete_Language
        Inherits MessageBase
        <ProtoMember(1)>
        Public Language As Struct_Language
    End Class

    <ProtoContract()>
    Public Class MSG_LanguageQualifications
        Inherits MessageBase
        <ProtoMember(1)>
        Public LanguageQualifications As Dictionary(Of Integer, Struct_LanguageQualification)

        Public Overrides Function ToString() As String
            ' Same pattern: Nothing gives "MSG_LanguageQualifications -" and an empty dictionary
            ' gives "MSG_LanguageQualifications 0".
            Return "MSG_LanguageQualifications " & If(LanguageQualifications IsNot Nothing, LanguageQualifications.Count.ToString, "-")
        End Function
    End Class

    <ProtoContract()>
    Public Class MSG_Save_LanguageQualification
        Inherits MessageBase
        <ProtoMember(1)>
        Public Qualification As Struct_LanguageQualification
    End Class

    <ProtoContract()>
    Public Class MSG_Save_LanguageQualifications
        Inherits MessageBase
        ''' <summary>
        ''' Bulk counterpart of MSG_Save_LanguageQualification, using the same integer key type as
        ''' the qualification listing.
        ''' </summary>
        <ProtoMember(1)>
        Public Qualifications As Dictionary(Of Integer, Struct_LanguageQualification)
    End Class

    <ProtoContract()>
    Public Class MSG_Delete_LanguageQualification
        Inherits MessageBase
        <ProtoMember(1)>
        Public Qualification As Struct_LanguageQualification
    End Class

    <ProtoContract()>
    Public Class MSG_LanguageGroups
        Inherits MessageBase
        <ProtoMember(1)>
        Public LanguageGroups As Dictionary(Of Integer, Struct_LanguageGroup)
    End Class

    <ProtoContract()>
    Public Class MSG_Save_LanguageGroup
        Inherits MessageBase
        <ProtoMember(1)>
        Public LanguageGroup As Struct_LanguageGroup
        ''' <summary>
        ''' Agents are keyed by Long, the same type as AgentID in the chat messages, and travel
        ''' alongside the single Struct_LanguageGroup being saved.
        ''' </summary>
        <ProtoMember(2)>
        Public Agents As Dictionary(Of Long, Struct_Agent)
    End Class

    <ProtoContract()>
    Public Class MSG_Delete_LanguageGroup
        Inherits MessageBase
        <ProtoMember(1)>
        Public LanguageGroup As Struct_LanguageGroup
    End Class

    <ProtoContract()>
    Public Class MSG_Copy_LanguageGroupSettings
        Inherits MessageBase
        <ProtoMember(1)>
        Public From As Integer
        ''' <summary>
        ''' Same From/To copy shape as the ACD and campaign messages; To needs the brackets because
        ''' it is a reserved word.
        ''' </summary>
        <ProtoMember(2)>
        Public [To] As IEnumerable(Of Integer)
    End Class
End Namespace
