' Holds per-component trace levels and a syslog target, serialized with protobuf-net, and defines
' value equality between two settings objects. Each component has its own dictionary keyed by that
' component's trace-key enum. The equality operator walks every defined value of each enum and
' compares only keys present in both dictionaries. The Agents list is not part of that comparison.
Option Strict On
Option Explicit On
Imports VellaTo.Tracing
Imports System.Diagnostics
Imports wellevex.Tracing
Imports ProtoBuf

Namespace Tracing
    <ProtoContract()>
    Public Class Struct_TraceSettings

        ''' <summary>
        ''' The tag sits on the field, not the property, so an unset host is stored empty while the
        ''' property still reads back "localhost".
        ''' </summary>
        <ProtoMember(10)>
        Private _SysLogHost As String = String.Empty
        ''' <summary>
        ''' A Nothing or empty host reads as "localhost", so assigning "" and reading back gives
        ''' "localhost".
        ''' </summary>
        Public Property SyslogHost As String
            Get
                If String.IsNullOrEmpty(_SysLogHost) Then
                    Return "localhost"
                Else
                    Return _SysLogHost
                End If
            End Get
            Set(value As String)
                _SysLogHost = value
            End Set
        End Property

        <ProtoMember(11)>
        Public Agent As New Dictionary(Of Agent_TraceKeys, TraceLevel)

        <ProtoMember(12)>
        Public Administrator As New Dictionary(Of Administration_TraceKeys, TraceLevel)

        <ProtoMember(13)>
        Public Wallboard As New Dictionary(Of Wallboard_TraceKeys, TraceLevel)

        <ProtoMember(14)>
        Public PBXScript As New Dictionary(Of PBXScript_TraceKeys, TraceLevel)

        <ProtoMember(15)>
        Public Dispatcher As New Dictionary(Of Dispatcher_TraceKeys, TraceLevel)

        <ProtoMember(16)>
        Public Server As New Dictionary(Of Server_TraceKeys, TraceLevel)

        ''' <summary>
        ''' Agent ids held alongside the trace levels. The equality operator below does not compare
        ''' them.
        ''' </summary>
        <ProtoMember(17)>
        Public Property Agents As New List(Of Long)
        ''' <summary>
        ''' Two Nothing values are equal and exactly one Nothing is unequal. SyslogHost is compared
        ''' after the localhost default, so "" equals "localhost". For each component, two Nothing
        ''' maps match and exactly one Nothing map does not. A key missing on either side is
        ''' skipped, so key k at Verbose on one side and an empty map on the other compare equal.
        ''' Any exception is swallowed and the result is True.
        ''' </summary>
        Public Shared Operator =(ByVal A As Struct_TraceSettings, ByVal B As Struct_TraceSettings) As Boolean
            Try
                If A IsNot Nothing AndAlso B IsNot Nothing Then
                    If A.SyslogHost <> B.SyslogHost Then
                        Return False
                    End If
                    ' Iterating the defined enum values, not the stored keys, means a stored key
                    ' that is not a defined enum value is never compared.
                    For Each Item As Server_TraceKeys In System.Enum.GetValues(GetType(Server_TraceKeys))
                        If A.Server IsNot Nothing AndAlso B.Server IsNot Nothing Then
                            If A.Server.ContainsKey(Item) AndAlso B.Server.ContainsKey(Item) Then
                                If A.Server.Item(Item) <> B.Server.Item(Item) Then
                                    Return False
                                End If
                            End If
                        Else
                            ' At least one map is Nothing here, so any non-Nothing map means
                            ' exactly one side is missing and the settings differ.
                            If A.Server IsNot Nothing Or B.Server IsNot Nothing Then
                                Return False
                            End If
                        End If
                    Next
                    For Each Item As Administration_TraceKeys In System.Enum.GetValues(GetType(Administration_TraceKeys))
                        If A.Administrator IsNot Nothing AndAlso B.Administrator IsNot Nothing Then
                            If A.Administrator.ContainsKey(Item) AndAlso B.Administrator.ContainsKey(Item) Then
                                If A.Administrator.Item(Item) <> B.Administrator.Item(Item) Then
                                    Return False
                                End If
                            End If
                        Else
                            If A.Administrator IsNot Nothing Or B.Administrator IsNot Nothing Then
                                Return False
                            End If
                        End If
                    Next
                    For Each Item As Agent_TraceKeys In System.Enum.GetValues(GetType(Agent_TraceKeys))
                        If A.Agent IsNot Nothing AndAlso B.Agent IsNot Nothing Then
                            If A.Agent.ContainsKey(Item) AndAlso B.Agent.ContainsKey(Item) Then
                                If A.Agent.Item(Item) <> B.Agent.Item(Item) Then
                                    Return False
                                End If
                            End If
                        Else
                            If A.Agent IsNot Nothing Or B.Agent IsNot Nothing Then
                                Return False
                            End If
                        End If
                    Next
                    For Each Item As Dispatcher_TraceKeys In System.Enum.GetValues(GetType(Dispatcher_TraceKeys))
                        If A.Dispatcher IsNot Nothing AndAlso B.Dispatcher IsNot Nothing Then
                            If A.Dispatcher.ContainsKey(Item) AndAlso B.Dispatcher.ContainsKey(Item) Then
                                If A.Dispatcher.Item(Item) <> B.Dispatcher.Item(Item) Then
                                    Return False
                                End If
                            End If
                        Else
                            If A.Dispatcher IsNot Nothing Or B.Dispatcher IsNot Nothing Then
                                Return False
                            End If
                        End If
                    Next
                    For Each Item As PBXScript_TraceKeys In System.Enum.GetValues(GetType(PBXScript_TraceKeys))
                        If A.PBXScript IsNot Nothing AndAlso B.PBXScript IsNot Nothing Then
                            If A.PBXScript.ContainsKey(Item) AndAlso B.PBXScript.ContainsKey(Item) Then
                                If A.PBXScript.Item(Item) <> B.PBXScript.Item(Item) Then
                                    Return False
                                End If
                            End If
                        Else
                            If A.PBXScript IsNot Nothing Or B.PBXScript IsNot Nothing Then
                                Return False
                            End If
                        End If
                    Next
                    For Each Item As Wallboard_TraceKeys In System.Enum.GetValues(GetType(Wallboard_TraceKeys))
                        If A.Wallboard IsNot Nothing AndAlso B.Wallboard IsNot Nothing Then
                            If A.Wallboard.ContainsKey(Item) AndAlso B.Wallboard.ContainsKey(Item) Then
                                If A.Wallboard.Item(Item) <> B.Wallboard.Item(Item) Then
                                    Return False
                                End If
                            End If
                        Else
                            If A.Wallboard IsNot Nothing Or B.Wallboard IsNot Nothing Then
                                Return False
                            End If
                        End If
                    Next
                Else
                    ' Reached only when at least one side is Nothing; both Nothing falls through
                    ' to True.
                    If A IsNot Nothing OrElse B IsNot Nothing Then
                        Return False
                    End If
                End If
            Catch ex As Exception

            End Try
            ' Reached when no difference was found, when both sides are Nothing, or after a
            ' swallowed exception.
            Return True
        End Operator

        Public Shared Operator <>(ByVal A As Struct_TraceSettings, ByVal B As Struct_TraceSettings) As Boolean
            ' Defined as the negation of =, so it inherits the same skipping of keys present on
            ' only one side.
            Return Not A = B
        End Operator
    End Class
End Namespace
