' Declares the protobuf messages for saving, deleting and listing performance indicators and
' registers their numeric message identifiers.
Imports ProtoBuf
Imports wellevex.Messaging
Imports wellevex.Messaging.Mappings

Namespace PerformanceIndicatorMessaging

    Public Module PerformanceIndicatorMessages
        ''' <summary>
        ''' Each entry pairs a message number, 2600 to 2602, with the message class sent under that
        ''' number.
        ''' </summary>
        Public PerformanceIndicatorMessageMapping As New List(Of MessageMapping) From {
            {2600, GetType(MSG_Save_PerformanceIndicator)},
            {2601, GetType(MSG_Delete_PerformanceIndicator)},
            {2602, GetType(MSG_PerformanceIndicators)}
        }
    End Module

    <ProtoContract>
    Public Class MSG_Save_PerformanceIndicator
        Inherits MessageBase

        ''' <summary>
        ''' The indicator travels in protobuf field 1. Changing this tag would stop previously
        ''' encoded messages from being read back into this property.
        ''' </summary>
        <ProtoMember(1)>
        Public Property PerformanceIndicator As PerformanceIndicator
    End Class

    <ProtoContract>
    Public Class MSG_Delete_PerformanceIndicator
        Inherits MessageBase

        <ProtoMember(1)>
        Public Property PerformanceIndicator As PerformanceIndicator
    End Class

    <ProtoContract>
    Public Class MSG_PerformanceIndicators
        Inherits MessageBase

        <ProtoMember(1)>
        Public Property PerformanceIndicators As List(Of PerformanceIndicator)
    End Class

End Namespace
