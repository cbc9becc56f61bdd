' Protobuf-net contracts for holiday calendars: a dictionary of Struct_HolidayCalendar keyed by
' integer, and three messages that each carry one calendar. The three single-calendar messages are
' identical in shape and differ only by type.
Imports System.Collections.Generic
Imports wellevex.Messaging
Imports ProtoBuf
Imports VellaTo.GeneralDefinitions

Namespace HolidayMessaging

    <ProtoContract()>
    Public Class MSG_Holiday_Dict
        Inherits MessageBase
        <ProtoMember(1)>
        Public Holidays As Dictionary(Of Integer, Struct_HolidayCalendar)
    End Class

    <ProtoContract()>
    Public Class MSG_Holiday
        Inherits MessageBase
        <ProtoMember(1)>
        Public Holiday As Struct_HolidayCalendar
    End Class

    <ProtoContract()>
    Public Class MSG_Save_Holiday
        Inherits MessageBase
        <ProtoMember(1)>
        Public Holiday As Struct_HolidayCalendar
    End Class

    <ProtoContract()>
    Public Class MSG_Delete_Holiday
        Inherits MessageBase
        <ProtoMember(1)>
        Public Holiday As Struct_HolidayCalendar
    End Class
End Namespace
