' Protobuf-net contracts for the alarm system. Register and update carry a whole Struct_Alarm, and
' close carries only an ID. Two list messages return alarms, one of them with two extra integer
' fields. Members here are auto-properties rather than fields, and protobuf-net serializes them
' through the same ProtoMember tags.
Imports wellevex.Messaging
Imports VellaTo.AlarmSystem
Imports ProtoBuf

Namespace AlarmMessaging

    <ProtoContract()>
    Public Class MSG_Alarm_Register
        Inherits MessageBase

        <ProtoMember(1)>
        Public Property Alarm As Struct_Alarm

    End Class

    <ProtoContract()>
    Public Class MSG_Alarm_Update
        Inherits MessageBase

        <ProtoMember(1)>
        Public Property Alarm As Struct_Alarm

    End Class

    <ProtoContract()>
    Public Class MSG_Alarm_Close
        Inherits MessageBase

        ''' <summary>
        ''' Closing needs only the identifier, which is a String here, unlike the integer keys used
        ''' by the other record messages.
        ''' </summary>
        <ProtoMember(1)>
        Public Property ID As String

    End Class

    <ProtoContract()>
    Public Class MSG_Alarms
        Inherits MessageBase
        <ProtoMember(1)>
        Public Property Alarms As List(Of Struct_Alarm)
    End Class

    <ProtoContract()>
    Public Class MSG_Closed_Alarms
        Inherits MessageBase
        <ProtoMember(1)>
        Public Property Count As Integer
        <ProtoMember(2)>
        Public Property UptoSeverityLevel As Integer
        <ProtoMember(3)>
        Public Property Alarms As List(Of Struct_Alarm)
    End Class
End Namespace
