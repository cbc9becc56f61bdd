Imports System.Diagnostics
Imports System.Collections.Generic
Imports wellevex.Messaging
Imports ProtoBuf
Imports wellevex.Tracing

Namespace AgentMessaging
''' <summary>
''' Each entity has a set of default TraceLevels:
''' Agent: (Off and Info (for test purposes))
''' DBWF: Error
''' AgentGW: Error
''' AgentServer: Warning
''' SMSGW: Error
''' EmailGW: Error
'''
''' At startup all entities ask MCC01 for the actual TraceSettings. If the returned TraceSettings differ from their own defaults, they are changed.
''' MCC02: SoftphoneLight settings like editing the TraceLevels are not implemented - because only Admins may change the MCC so they have full access and need the maximum Trace.
''' MCC02: You have to logon as AgentCreator to see the MCCConfigurationWindow via Restricted Menu which is only accessible if all 3 windows are simultaneously opened - so you will get the MsgBox: "explanation what to do for config"
''' </summary>
<ProtoContract()> _
Public Class MSG_Agent_TraceSettings
    Inherits MessageBase

    ''' <summary>
    ''' Agent Specific Sections
    ''' </summary>
    <ProtoMember(1)> Public TraceSettings As Dictionary(Of Agent_TraceKeys, TraceLevel)

    ''' <summary>
    ''' common Hostname of SysLog-Server - valid for ALL sections
    ''' </summary>
    <ProtoMember(2)> Public Sysloghost As String

    ''' <summary>
    ''' Returns False when either side is Nothing, even when both are. Otherwise the two are equal
    ''' when Sysloghost matches and every key present in both dictionaries has the same level. A key
    ''' found in only one side is ignored, so {X: Error} equals {X: Error, Y: Info}. A dictionary
    ''' that is Nothing on one side only makes them unequal; Nothing on both sides counts as equal.
    ''' </summary>
    Public Shared Operator =(A As MSG_Agent_TraceSettings, B As MSG_Agent_TraceSettings) As Boolean
        If A IsNot Nothing AndAlso B IsNot Nothing Then
            'Check Trace Settings
            If A.Sysloghost <> B.Sysloghost Then
                Return False
            End If
            If A.TraceSettings Is Nothing OrElse B.TraceSettings Is Nothing Then
                Return A.TraceSettings Is B.TraceSettings
            End If
            For Each k In A.TraceSettings
                For Each l In B.TraceSettings
                    If k.Key = l.Key Then
                        If k.Value <> l.Value Then
                            Return False
                        End If
                    End If
                Next
            Next
        Else
            Return False
        End If
        Return True
    End Operator

    Public Shared Operator <>(A As MSG_Agent_TraceSettings, B As MSG_Agent_TraceSettings) As Boolean
        ' Built on =, so Nothing on either side makes <> return True.
        Return Not A = B
    End Operator

End Class
End Namespace
