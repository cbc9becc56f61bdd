Imports wellevex.EMail
Imports VellaTo
Imports MimeKit
Imports ProtoBuf

''' <summary>
''' Protobuf envelope stored in each *.msg file. Field numbers 1 to 5 define the on-disk format.
''' </summary>
<ProtoContract()>
Public Class MessageWithMetadata
    <ProtoMember(1)> Public Property GUID As String
    ''' <summary>
    ''' Not serialized directly; it is persisted as field 2 through ContactType_Int.
    ''' </summary>
    Public Property ContactType As ConversationType

    <ProtoMember(2)>
    Public Property ContactType_Int As Integer
        Get
            Return CInt(ContactType)
        End Get
        Set(value As Integer)
            ContactType = CType(value, ConversationType)
        End Set
    End Property

    ''' <summary>
    ''' Standard property used to access the message.
    ''' </summary>
    Public Property Message As MimeMessage

    ''' <summary>
    ''' A serializable version of the message. If not used as the main property, this one should be ignored.
    ''' </summary>
    <ProtoMember(3)>
    Public Property Message_Bytes As Byte()
        Get
            ' Field 3 carries the message as bytes, and the setter rebuilds Message from them.
            Return Message?.ToByteArray
        End Get
        Set(value As Byte())
            Message = value.ToMimeMessage
        End Set
    End Property

    <ProtoMember(4)>
    Public Property StartTime As Date

    <ProtoMember(5)>
    Public Property SkillID As Integer
End Class
