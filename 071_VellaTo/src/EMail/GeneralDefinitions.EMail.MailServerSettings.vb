' Holds connection and credential settings for a mail server, serialized with protobuf-net, and
' turns them into either a merged settings object or a connected POP3 client. CombineSettings
' overlays a second settings object onto this one field by field. TryCreatePopClient uses Host,
' Port, EnableSSL, User and Password to connect and log in with MailKit. The certificate callback
' passes the current instance to CertificateCheck.rh, so the settings object takes part in each
' TLS handshake.
Imports ProtoBuf
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates

Namespace EMail

    <Serializable()>
    <ProtoContract()>
    <ProtoInclude(100, GetType(SMTPServerSettings))>
    Public Class MailServerSettings
        <ProtoMember(1)> Public Property Host As String
        <ProtoMember(2)> Public Property User As String
        <ProtoMember(3)> Public Property Password As String
        <ProtoMember(4)> Public Property EnableSSL As Boolean
        <ProtoMember(5)> Public Property Port As Integer
        <ProtoMember(6)> Public Property Receivers As String
        <ProtoMember(7)> Public Property UseSpecificSettings As Boolean
        <ProtoMember(8)> Public Property TrustAllCertificates As Boolean

        Public ReadOnly Property IsValid As Boolean
            Get
                ' Host must be non-empty and Port at least 1, but User and Password only need to
                ' be non-Nothing, so Host "mail", Port 110, User "" and Password "" counts as
                ' valid.
                Return Not String.IsNullOrEmpty(Host) AndAlso User IsNot Nothing AndAlso Password IsNot Nothing AndAlso Not (Port < 1)
            End Get
        End Property

        ''' <summary>
        ''' Text fields fall back to this instance's value when the specific value is Nothing or
        ''' empty, and Port falls back when it is 0. EnableSSL and TrustAllCertificates always come
        ''' from SpecificSettings. UseSpecificSettings is not copied, so a merged result has it
        ''' False. Example: base Port 995 and specific Port 0 give 995. A Nothing argument throws.
        ''' </summary>
        Public Overridable Function CombineSettings(ByVal SpecificSettings As MailServerSettings) As MailServerSettings
            Dim Result As New MailServerSettings
            If SpecificSettings.UseSpecificSettings Then
                If String.IsNullOrEmpty(SpecificSettings.Host) Then
                    Result.Host = Host
                Else
                    Result.Host = SpecificSettings.Host
                End If
                If String.IsNullOrEmpty(SpecificSettings.Password) Then
                    Result.Password = Password
                Else
                    Result.Password = SpecificSettings.Password
                End If
                If SpecificSettings.Port = 0 Then
                    Result.Port = Port
                Else
                    Result.Port = SpecificSettings.Port
                End If
                Result.EnableSSL = SpecificSettings.EnableSSL
                Result.TrustAllCertificates = SpecificSettings.TrustAllCertificates
                If String.IsNullOrEmpty(SpecificSettings.Receivers) Then
                    Result.Receivers = Receivers
                Else
                    Result.Receivers = SpecificSettings.Receivers
                End If
                If String.IsNullOrEmpty(SpecificSettings.User) Then
                    Result.User = User
                Else
                    Result.User = SpecificSettings.User
                End If
            Else
                ' The same instance is returned, not a copy, so changes made to the result also
                ' change this object.
                Result = Me
            End If
            Return Result
        End Function

        ''' <summary>
        ''' Returns a connected client, authenticated only when both User and Password are
        ''' non-empty, and the caller must dispose it. On any failure the client is disposed and the
        ''' exception is rethrown.
        ''' </summary>
        Public Function TryCreatePopClient() As MailKit.Net.Pop3.Pop3Client
            Dim Client As New MailKit.Net.Pop3.Pop3Client
            Try
            With Client
                .ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(
                    Function(sender As Object, certificate As X509Certificate, chain As X509Chain, sslPolicyError As SslPolicyErrors) CertificateCheck.rh(sender, certificate, chain, sslPolicyError, Me))
                If EnableSSL Then
                    ' Port 995 uses TLS from the first byte; any other port with SSL enabled
                    ' upgrades the plain connection via STARTTLS, for example port 110.
                    .Connect(Host, Port, If(Port = 995, MailKit.Security.SecureSocketOptions.SslOnConnect, MailKit.Security.SecureSocketOptions.StartTls))
                Else
                    .Connect(Host, Port, False)
                End If
                ' Runs after Connect, which fills the mechanism list, so that Authenticate cannot
                ' pick XOAUTH2 for a plain user name and password.
                .AuthenticationMechanisms.Remove("XOAUTH2")
                If Not String.IsNullOrEmpty(Password) AndAlso Not String.IsNullOrEmpty(User) Then
                    .Authenticate(User, Password)
                End If
            End With
            Catch
                Client.Dispose()
                Throw
            End Try
            Return Client
        End Function
    End Class
End Namespace
