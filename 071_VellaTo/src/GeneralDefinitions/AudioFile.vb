' Holds one audio clip as a protobuf-net contract: its bytes, encoding, origin path, size and the
' skill and language it belongs to. A copy method gives the same record without the bytes.
Imports ProtoBuf
Imports wellevex.Tracing

Namespace GeneralDefinitions
<ProtoContract()>
Public Class AudioFile
    <ProtoMember(1)>
    Public Property Name As String
    <ProtoMember(2)>
    Public Property OriginalFileLocation As String
    <ProtoMember(3)>
    Public Property Encoding As String
    <ProtoMember(4)>
    Public Property AudioData As Byte()
    <ProtoMember(5)>
    Public Property Skill As Struct_Skill
    <ProtoMember(6)>
    Public Property Language As Struct_Language
    <ProtoMember(7)>
    Public Property Size As Long
    Public Function CloneWithoutAudioData() As AudioFile
        ' AudioData stays Nothing in the copy, while Size keeps the source's value, so the size is
        ' still known without the bytes.
        Return New AudioFile With {
            .Name = Name,
            .OriginalFileLocation = OriginalFileLocation,
            .Encoding = Encoding,
            .Skill = Skill,
            .Language = Language,
            .Size = Size
            }
    End Function
End Class
End Namespace
