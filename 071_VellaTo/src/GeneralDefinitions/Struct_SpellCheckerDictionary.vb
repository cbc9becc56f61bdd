' Holds a protobuf-serialized spell-checker dictionary: culture name, dictionary and affix content
' as raw bytes, word count, and original name. CultureInfo wraps Culture lazily and rebuilds it
' when Culture changes, and Update overwrites every serialized field from another instance.
Imports wellevex
Imports System.Globalization
Imports protobuf

Namespace GeneralDefinitions
    <ProtoBuf.ProtoContract()>
    <Serializable>
    <ProtoBuf.ProtoSerializeInheritedAsBase>
    Public Class Struct_SpellCheckerDictionary
        Implements IHasStringKey

        <ProtoBuf.ProtoMember(1)>
        Public Property ID As Integer

        <ProtoBuf.ProtoMember(2)>
        Public Property Culture As String

        <ProtoBuf.ProtoMember(3)>
        Public Property Name As String

        <ProtoBuf.ProtoMember(4)>
        Public Property Dictionary As Byte()

        <ProtoBuf.ProtoMember(5)>
        Public Property Affix As Byte()

        <ProtoBuf.ProtoMember(6)>
        Public Property WordCount As Integer

        <ProtoBuf.ProtoMember(7)>
        Public Property DictionaryOriginalName As String

        Public ReadOnly Property Key As String Implements IHasStringKey.Key
            Get
                ' The Integer ID is converted implicitly to its text form, which serves as the
                ' key.
                Return ID
            End Get
        End Property

        Dim _CultureInfo As CultureInfoItem = Nothing

        Public ReadOnly Property CultureInfo() As CultureInfoItem
            Get
                ' Created on first read.
                If _CultureInfo Is Nothing Then _CultureInfo = New CultureInfoItem(Culture)
                ' Rebuilt whenever the cached item's Name differs from the current Culture, so a
                ' changed Culture is picked up on the next read.
                If _CultureInfo.Name <> Culture Then _CultureInfo = New CultureInfoItem(Culture)
                Return _CultureInfo
            End Get
        End Property
        Public Overrides Function ToString() As String
            ' Produces a label such as "Name[DictionaryOriginalName]".
            Return String.Format("{0}[{1}]", Name, DictionaryOriginalName)
        End Function

        Public Sub Update(data As Struct_SpellCheckerDictionary)
            If data Is Nothing Then Return
            Dim From As Struct_SpellCheckerDictionary = data
            ID = From.ID
            Culture = From.Culture
            Name = From.Name
            ' The byte arrays are assigned by reference, so both instances share the same buffers
            ' afterwards.
            Dictionary = From.Dictionary
            Affix = From.Affix
            WordCount = From.WordCount
            DictionaryOriginalName = From.DictionaryOriginalName
            From = Nothing
        End Sub

    End Class

End Namespace

'.Struct_SpellCheckerDictionary.vb
