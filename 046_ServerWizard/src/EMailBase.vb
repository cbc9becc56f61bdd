' Reads one stored e-mail back from a protobuf file on disk, taking its location from MessagePath.
' LoadMessageWithMetadata deserializes the file into a MessageWithMetadata wrapper. LoadMessage
' unwraps the MIME message from it and copies the stored GUID into the public field.
' LoadMessageBytes re-serializes that message to raw MIME bytes. MessagePath must be set before
' any load, and every loader logs errors and returns Nothing instead of throwing.
Imports System.IO
Imports wellevex.CoreLib
Imports wellevex.EMail
Imports wellevex.Serializer
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports MimeKit
Imports ProtoBuf

Public Class EMailBase
    Private ReadOnly RetrySendAnswerLock As New Object
    Private _subject As String
    Protected Property AutoAnswerSent As Boolean
    Protected Property AcknowledgeSent As Boolean

    Protected Friend Property SenderMailAddress As InternetAddressList


    Public Sub New()
        _subject = String.Empty

        AutoAnswerSent = False
        AcknowledgeSent = False
        SenderMailAddress = Nothing

    End Sub

    Protected ReadOnly Property GlobalMailConfiguration As MailConfiguration

    Protected ReadOnly Property DefaultSkill As Struct_Skill
    Protected ReadOnly Property DefaultLanguage As Struct_Language
    Property MessagePath As String
    Public GUID As String


    ''' <summary>
    ''' Loads the message with all of its metadata from disk.
    ''' </summary>
    Public Function LoadMessage() As MimeMessage
        Try
            Dim objMessage As MessageWithMetadata = LoadMessageWithMetadata()
            ' Runs even when loading failed, so GUID becomes Nothing whenever no message could be
            ' read.
            GUID = objMessage?.GUID
            Return objMessage?.Message
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    Public Function LoadMessageBytes() As Byte()
        Try
            Dim objMail As MimeMessage = LoadMessage()
            ' A missing file or a failed read gives Nothing, which is passed on instead of an
            ' empty array.
            If objMail IsNot Nothing Then
                Dim objMemoryStream As New MemoryStream()
                objMail.WriteTo(objMemoryStream)
                objMemoryStream.Flush()
                Return objMemoryStream.ToArray()
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    Private Function LoadMessageWithMetadata() As MessageWithMetadata
        Try
            If File.Exists(MessagePath) Then
                GeneralTrace.Trace.Info("Load message from disk", MessagePath)
                Return ProtoBufSerializer.Deserialize(Of MessageWithMetadata)(File.ReadAllBytes(MessagePath))
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        Return Nothing
    End Function
End Class
