Imports wellevex.CoreLib
Imports VellaTo.GeneralEnums
Imports wellevex.Tracing
Imports ProtoBuf
Imports wellevex.Serializer
Imports wellevex.Messaging


Namespace WallboardMessaging

    <ProtoContract>
    Public Class MSG_Wallboard_Displays
        Inherits MessageBase

        <ProtoMember(1)> Public WallboardDisplays As List(Of Struct_WallboardDisplayConfiguration)
    End Class
    <ProtoContract>
    Public Class MSG_Save_Wallboard_Display
        Inherits MessageBase

        <ProtoMember(1)> Public WallboardDisplay As Struct_WallboardDisplayConfiguration

    End Class
    <ProtoContract>
    Public Class MSG_Delete_Wallboard_Display
        Inherits MessageBase

        <ProtoMember(1)> Public ID As Integer

    End Class

    <ProtoContract>
    Public Class MSG_Wallboard_Configurations
        Inherits MessageBase

        <ProtoMember(1)> Public WallboardConfigurations As List(Of Struct_WallboardConfiguration)
    End Class
    <ProtoContract>
    Public Class MSG_Wallboard_LoggedinDevicesChanged
        Inherits MessageBase

        <ProtoMember(1)> Public ID As Integer
        <ProtoMember(2)> Public LoggedinDevices As String
    End Class

    <ProtoContract>
    Public Class MSG_Save_Wallboard_Configuration
        Inherits MessageBase

        <ProtoMember(1)> Public WallboardConfiguration As Struct_WallboardConfiguration

    End Class

    <ProtoContract>
    Public Class MSG_Delete_Wallboard_Configuration
        Inherits MessageBase

        <ProtoMember(1)> Public ID As Integer
    End Class

    <ProtoContract>
    Public Class MSG_Wallboard_TraceSettings
        Inherits MessageBase

        <ProtoMember(1)> Public TraceSettings As Dictionary(Of Wallboard_TraceKeys, TraceLevel)
        <ProtoMember(2)> Public Sysloghost As String

        ''' <summary>
        ''' Two Nothing messages compare unequal, so &lt;&gt; gives True for them. VB string
        ''' comparison treats Nothing and "" as the same Sysloghost. Only keys present in both
        ''' dictionaries are compared, so a key found in just one of them does not make the messages
        ''' unequal. A dictionary that is Nothing on one side only makes them unequal.
        ''' </summary>
        Public Shared Operator =(ByVal a As MSG_Wallboard_TraceSettings, ByVal b As MSG_Wallboard_TraceSettings) As Boolean

            If a IsNot Nothing AndAlso b IsNot Nothing Then
                If a.Sysloghost <> b.Sysloghost Then Return False
                If (a.TraceSettings Is Nothing) OrElse (b.TraceSettings Is Nothing) Then Return a.TraceSettings Is b.TraceSettings
                For Each itemA In a.TraceSettings
                    For Each itemB In b.TraceSettings
                        If itemA.Key = itemB.Key Then
                            If itemA.Value <> itemB.Value Then Return False
                        End If
                    Next
                Next

            Else
                Return False
            End If
            Return True
        End Operator

        Public Shared Operator <>(ByVal a As MSG_Wallboard_TraceSettings, ByVal b As MSG_Wallboard_TraceSettings) As Boolean

            Return Not a = b

        End Operator

    End Class

End Namespace
