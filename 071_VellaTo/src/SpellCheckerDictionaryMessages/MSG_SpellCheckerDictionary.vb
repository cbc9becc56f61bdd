' Declares protobuf-net message contracts for spell checker dictionary records, mirroring the
' boilerplate messages: the full list, a single record, the records of one language, a lookup by
' integer ID and a save. Two deletions are included, one by integer ID and one by a dictionary
' name string. Each type only carries data and derives from MessageBase.
Imports wellevex.Messaging

Namespace SpellCheckerDictionaryMessages
''' <summary>
''' With this message all spell checker dictionaries could be sent without the Contents
''' </summary>
<ProtoBuf.ProtoContract()>
Public Class MSG_SpellCheckerDictionaries_WithoutContents
        Inherits MessageBase


#Region "Property SpellCheckerDictionaries"

        ''' <summary>
        ''' The list starts empty, so a message with no entries still deserializes to an empty list
        ''' instead of Nothing.
        ''' </summary>
        <ProtoBuf.ProtoMember(1)>
    Public Property SpellCheckerDictionaries As List(Of GeneralDefinitions.Struct_SpellCheckerDictionary) = New List(Of GeneralDefinitions.Struct_SpellCheckerDictionary)


#End Region

    End Class

    <ProtoBuf.ProtoContract()>
    Public Class MSG_SpellCheckerDictionary
        Inherits MessageBase


#Region "Property SpellCheckerDictionary"

        <ProtoBuf.ProtoMember(1)>
        Public Property SpellCheckerDictionary As GeneralDefinitions.Struct_SpellCheckerDictionary

#End Region

    End Class

    <ProtoBuf.ProtoContract()>
    Public Class MSG_SpellCheckerDictionary_By_Language
        Inherits MessageBase


#Region "Property Language"

        <ProtoBuf.ProtoMember(1)>
        Public Property Language As GeneralDefinitions.Struct_Language

#End Region


#Region "Property SpellCheckerDictionaries"

        <ProtoBuf.ProtoMember(2)>
        Public Property SpellCheckerDictionaries As List(Of GeneralDefinitions.Struct_SpellCheckerDictionary) = New List(Of GeneralDefinitions.Struct_SpellCheckerDictionary)


#End Region

    End Class

    ''' <summary>
    ''' ID is field 1 and the record is field 2, so the ID is still written when the record is
    ''' Nothing.
    ''' </summary>
    <ProtoBuf.ProtoContract()>
    Public Class MSG_SpellCheckerDictionary_By_ID
        Inherits MessageBase


#Region "Property ID"

        <ProtoBuf.ProtoMember(1)>
        Public Property ID As Integer

#End Region


#Region "Property SpellCheckerDictionary"

        <ProtoBuf.ProtoMember(2)>
        Public Property SpellCheckerDictionary As GeneralDefinitions.Struct_SpellCheckerDictionary


#End Region

    End Class

    <ProtoBuf.ProtoContract()>
    Public Class MSG_Delete_SpellCheckerDictionary
        Inherits MessageBase


#Region "Property ID"

        <ProtoBuf.ProtoMember(1)>
        Public Property ID As Integer

#End Region

    End Class
    ''' <summary>
    ''' This selects by the OriginalDictionaryName string, its only field, instead of the integer ID
    ''' used by MSG_Delete_SpellCheckerDictionary.
    ''' </summary>
    <ProtoBuf.ProtoContract()>
    Public Class MSG_Delete_SpellCheckerDictionary_By_Culture
        Inherits MessageBase


#Region "Property OriginalDictionaryName"

        <ProtoBuf.ProtoMember(1)>
        Public Property OriginalDictionaryName As String

#End Region

    End Class
    ''' <summary>
    ''' Carries one complete record in field 1, the same shape as MSG_SpellCheckerDictionary.
    ''' </summary>
    <ProtoBuf.ProtoContract()>
    Public Class MSG_Save_SpellCheckerDictionary
        Inherits MessageBase


#Region "Property SpellCheckerDictionary"

        <ProtoBuf.ProtoMember(1)>
        Public Property SpellCheckerDictionary As GeneralDefinitions.Struct_SpellCheckerDictionary

#End Region

    End Class


End Namespace
