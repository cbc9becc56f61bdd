Imports wellevex.Tracing

Namespace AdministratorMessaging
<ProtoBuf.ProtoContract(EnumPassthru:=True)> Public Class MSG_Admin_TraceSettings
    Inherits wellevex.Messaging.MessageBase

    <ProtoBuf.ProtoMember(1)> Public TraceSettings As Dictionary(Of Administration_TraceKeys, TraceLevel)
    <ProtoBuf.ProtoMember(2)> Public Sysloghost As String

    ''' <summary>
    ''' Two Nothing operands compare unequal. Only keys present in both dictionaries are compared,
    ''' so a key missing from one side does not make the messages differ. A dictionary that is
    ''' Nothing on one side only makes them differ; Nothing on both sides counts as equal.
    ''' </summary>
    Public Shared Operator =(ByVal A As MSG_Admin_TraceSettings, ByVal B As MSG_Admin_TraceSettings) As Boolean

        If (A IsNot Nothing) AndAlso (B IsNot Nothing) Then
            If A.Sysloghost <> B.Sysloghost Then Return False
            If (A.TraceSettings Is Nothing) OrElse (B.TraceSettings Is Nothing) Then Return A.TraceSettings Is B.TraceSettings
            For Each Entry1 In A.TraceSettings
                For Each Entry2 In B.TraceSettings
                    If Entry1.Key = Entry2.Key Then
                        If Entry1.Value <> Entry2.Value Then Return False
                    End If
                Next
            Next
        Else
            Return False
        End If

        Return True

    End Operator

    Public Shared Operator <>(ByVal A As MSG_Admin_TraceSettings, ByVal B As MSG_Admin_TraceSettings) As Boolean

        Return Not (A = B)

    End Operator

End Class
End Namespace
