' Holds SMTP sender settings on top of the shared mail server settings and turns them into a
' connected MailKit client. CombineSettings merges a general and a specific configuration into a
' new instance. GetSMTPSenderMailAddress builds the sender mailbox. TryCreateSmtpClient connects
' the client and, when credentials exist, authenticates it.
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports MailKit
Imports MailKit.Net.Smtp
Imports VellaTo.EMail
Imports MimeKit
Imports ProtoBuf
Imports wellevex.EMail

<Serializable, ProtoContract>
Public Class SMTPServerSettings
    Inherits MailServerSettings

    ''' <summary>
    ''' Protobuf tags 1 and 2 identify these properties in serialized data, so their numbers must
    ''' stay fixed.
    ''' </summary>
    <ProtoMember(1)>
    Public Property SenderEmail As String

    <ProtoMember(2)>
    Public Property SenderDisplayName As String


    ''' <summary>
    ''' Host, port, credentials, receivers, SSL and certificate trust come from the base merge. The sender name and
    ''' email come from SpecificSettings, falling back to this instance when they are empty.
    ''' SpecificSettings must not be Nothing.
    ''' </summary>
    Public Overloads Function CombineSettings(SpecificSettings As SMTPServerSettings) As SMTPServerSettings
        Dim FinalSettings As New SMTPServerSettings
        Dim BaseSettings As MailServerSettings = MyBase.CombineSettings(SpecificSettings)
        'Base Settings
        With FinalSettings
            .Host = BaseSettings.Host
            .Password = BaseSettings.Password
            .Port = BaseSettings.Port
            .Receivers = BaseSettings.Receivers
            .User = BaseSettings.User
            .EnableSSL = BaseSettings.EnableSSL
            .TrustAllCertificates = BaseSettings.TrustAllCertificates
        End With
        'specific Settings
        If String.IsNullOrEmpty(SpecificSettings.SenderDisplayName) Then
            ' Example: specific name empty and this name set, so the result keeps this instance's
            ' name; a non-empty specific name always wins, and the sender email follows the same
            ' rule.
            FinalSettings.SenderDisplayName = Me.SenderDisplayName
        Else
            FinalSettings.SenderDisplayName = SpecificSettings.SenderDisplayName
        End If
        If String.IsNullOrEmpty(SpecificSettings.SenderEmail) Then
            FinalSettings.SenderEmail = Me.SenderEmail
        Else
            FinalSettings.SenderEmail = SpecificSettings.SenderEmail
        End If
        Return FinalSettings
    End Function
    Public Function HasValidSmtpServer() As Boolean
        Return IsValid
    End Function
    Public Function GetSMTPSenderMailAddress() As MailboxAddress
        Try

            Dim SMTPSender = New MailboxAddress(SenderDisplayName, SenderEmail)
            ' Returns Nothing both when the syntax check fails and when building the mailbox
            ' throws, so callers must test for Nothing.
            If SMTPSender.HasAddressWithCorrectSyntax Then
                Return SMTPSender
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        Return Nothing
    End Function
    Public Function TryCreateSmtpClient() As SmtpClient
        Dim SMTPClient As New SmtpClient()
        Try
        With SMTPClient
            ' Certificate validation is handed to CertificateCheck.rh together with this settings
            ' instance.
            .ServerCertificateValidationCallback =
                Function(s As Object, certificate As X509Certificate, chain As X509Chain, sslPolicyErrors As SslPolicyErrors)
                    Return CertificateCheck.rh(s, certificate, chain, sslPolicyErrors, Me)
                End Function

            If EnableSSL Then
                ' SSL on port 465, and otherwise STARTTLS, which the server must offer.
                .Connect(Host, Port, If(Port = 465, MailKit.Security.SecureSocketOptions.SslOnConnect, MailKit.Security.SecureSocketOptions.StartTls))
            Else
                ' The Boolean overload with False, so the connection is not wrapped in SSL at
                ' connect time.
                .Connect(Host, Port, False)
            End If
            ' Removing XOAUTH2 keeps Authenticate from choosing that mechanism, so the user name
            ' and password go through one of the remaining ones.
            .AuthenticationMechanisms.Remove("XOAUTH2")
            ' Without both a user and a password the client stays connected but unauthenticated.
            If Not String.IsNullOrEmpty(Me.Password) AndAlso Not String.IsNullOrEmpty(Me.User) Then
                .Authenticate(User, Password)
            End If

        End With
        Catch
            ' A failed connect or login disposes the client and rethrows, so a returned client is
            ' connected and the caller owns it and must dispose it.
            SMTPClient.Dispose()
            Throw
        End Try
        Return SMTPClient
    End Function


End Class
