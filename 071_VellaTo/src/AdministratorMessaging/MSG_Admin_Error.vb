' Protobuf contract describing an administrative error: its type, identifier and severity, its
' first and last occurrence times, an occurrence count, and two lists of text lines.
Imports VellaTo.GeneralEnums

Namespace AdministratorMessaging
<ProtoBuf.ProtoContract()> Public Class MSG_Admin_Error
    Inherits wellevex.Messaging.MessageBase


    <ProtoBuf.ProtoMember(1)> Public Property ErrorType As AdminErrorType
    <ProtoBuf.ProtoMember(2)> Public Property ErrorIdentifier As String
    <ProtoBuf.ProtoMember(3)> Public Property Severity As AdminSeverity
    <ProtoBuf.ProtoMember(4)> Public Property FirstOccurrenceTimeStamp As DateTime
    <ProtoBuf.ProtoMember(5)> Public Property LastOccurrenceTimeStamp As DateTime
    ''' <summary>
    ''' Both lists start empty rather than Nothing, so lines can be added to a newly built message
    ''' at once.
    ''' </summary>
    <ProtoBuf.ProtoMember(6)> Public Property ErrorText As New List(Of String)
    <ProtoBuf.ProtoMember(7)> Public Property AdditionalInfoAboutLastOccurence As New List(Of String)
    <ProtoBuf.ProtoMember(8)> Public Property NumberOfOccurrences As Integer


End Class
End Namespace
