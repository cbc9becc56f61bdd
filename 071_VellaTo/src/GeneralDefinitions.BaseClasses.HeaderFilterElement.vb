' Describes one MIME header field to copy from a message into a ContactDataElement, together with
' its display position, visibility and source flag. protobuf-net persists these settings, and
' EnumPassthru lets HeaderId serialize as its raw enum value.
Option Explicit On
Option Strict On
Imports MimeKit
Imports ProtoBuf
Imports wellevex.Tracing
Imports VellaTo.GeneralDefinitions

<ProtoContract(EnumPassthru:=True)>
Public Class HeaderFilterElement
    <ProtoMember(1)>
    Public Property HeaderField As HeaderId
    <ProtoMember(2)>
    Public Property Active As Boolean
    <ProtoMember(3)>
    Public Property Position As Integer
    <ProtoMember(4)>
    Public Property Key As String

    <ProtoMember(5)>
    Public Property IsVisible As Boolean

    ''' <summary>
    ''' Designates whether the data comes from the email header or the email content
    ''' </summary>
    <ProtoMember(6)>
    Public Property IsSenderData As Boolean

    ''' <summary>
    ''' Returns Nothing when the element is inactive or when building the result throws; the error
    ''' is traced, not rethrown. Key is the HeaderId name, e.g. "Subject", and Value is read from
    ''' MessageHeader by that id.
    ''' </summary>
    Public Function Apply(ByVal MessageHeader As HeaderList) As GeneralDefinitions.ContactDataElement
        Try
            If Active Then
                Return New GeneralDefinitions.ContactDataElement With {
                    .Key = HeaderField.ToString,
                    .Value = MessageHeader(HeaderField),
                    .Position = Position,
                    .IsVisible = IsVisible,
                    .IsSenderData = IsSenderData
                    }
            End If
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try
        Return Nothing
    End Function
End Class
