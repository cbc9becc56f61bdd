' Holds a list of mail recipients with a ReceiverType and exposes the list as one comma-separated
' string for editing or storage.
Option Strict On
Option Explicit On
Imports VellaTo.EMail
Imports ProtoBuf

Namespace EMail

    <Serializable()> _
    <ProtoContract(EnumPassthru:=True)> _
    Public Class SMTPReceiver
        <ProtoMember(1)> Public Property Receivers As System.Collections.Generic.List(Of String)
        <ProtoMember(2)> Public Property Type As ReceiverType

        ''' <summary>
        ''' The getter joins entries with commas and drops the trailing one, so {"a@x","b@x"} gives
        ''' "a@x,b@x". A Nothing list throws inside the loop, the exception is swallowed and "" is
        ''' returned.
        ''' </summary>
        Public Property ReceiverList As String
            Get
                Dim result As String = String.Empty
                Try
                    For Each Item In Receivers
                        result &= Item & ","
                    Next
                    If result.Length > 0 Then
                        result = Mid(result, 1, result.Length - 1)
                    End If
                Catch ex As Exception

                End Try
                Return result
            End Get
            Set(ByVal value As String)
                Dim List As New List(Of String)
                ' An empty string gives an empty list. Entries are not trimmed, so "a, b" stores "
                ' b" with its space, and a Nothing value throws.
                If value.Length > 0 Then
                    For Each Item In value.Split(","c)
                        List.Add(Item)
                    Next
                End If
                Receivers = List
            End Set
        End Property
    End Class
End Namespace
