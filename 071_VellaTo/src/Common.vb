Imports ProtoBuf
Imports wellevex.CoreLib.Application
Imports wellevex.Messaging.MessageBase
Imports System.Net.Sockets
Imports System.Net.Security
Imports System.Security.Cryptography
Imports MimeKit
Imports MailKit
Imports wellevex.EMail
Imports System.Drawing.Printing

''' <summary>
''' The ProtoMember numbers 1 to 5 identify each field in serialized data, so changing one makes
''' earlier data unreadable.
''' </summary>
<ProtoContract()>
Public Class Struct_Comment
    <ProtoMember(1)>
    Property AgentName As String
    <ProtoMember(2)>
    Property CommentDate As DateTime
    <ProtoMember(3)>
    Property Comment As String
    <ProtoMember(4)>
    Property Start As Integer
    <ProtoMember(5)>
    Property Length As Integer

    ''' <summary>
    ''' The hash uses only agent name, date text and comment, so comments that differ only in
    ''' Start or Length hash the same.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return (Me.AgentName + Me.CommentDate.ToString + Me.Comment).GetHashCode
    End Function
End Class

<ProtoContract()>
Public Class struct_RoutingGroup
    Implements wellevex.IHasStringKey

    <ProtoMember(1)>
    Public Property ID As Integer

    <ProtoMember(2)>
    Public Property Name As String

    <ProtoMember(3)>
    Public Property Description As String

    ''' <summary>
    ''' The key is the ID as text: ID 42 gives "42", so groups sharing an ID share a key.
    ''' </summary>
    Public ReadOnly Property Key As String Implements wellevex.IHasStringKey.Key
        Get
            Return Me.ID.ToString
        End Get
    End Property

    ''' <summary>
    ''' Anything that shows this object as text shows the group name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.Name
    End Function

End Class

Public Module CertificateCheck

    ''' <summary>
    ''' The first four parameters match a certificate validation callback. MailConfiguration
    ''' decides whether self-signed certificates are accepted. True accepts the server.
    ''' </summary>
    Public Function rh(sender As Object, certificate As X509Certificates.X509Certificate, chain As X509Certificates.X509Chain, sslPolicyError As SslPolicyErrors, MailConfiguration As VellaTo.EMail.MailServerSettings) As Boolean
        Dim chainstatus As X509Certificates.X509ChainStatus

        'Return true if no problem occured
        If sslPolicyError = SslPolicyErrors.None Then Return True

        'Do not allow this client to communicate with unauthentivated servers
        If sslPolicyError = System.Net.Security.SslPolicyErrors.RemoteCertificateChainErrors Then
            ' If the chain or its status list is Nothing, no status can be checked and the
            ' method returns False.
            If chain Is Nothing OrElse chain.ChainStatus Is Nothing Then Return False
            If Not (chain Is Nothing) Then
                If Not (chain.ChainStatus Is Nothing) Then
                    For Each chainstatus In chain.ChainStatus
                        ' A certificate counts as self-signed when Subject equals Issuer. Only
                        ' an untrusted-root status on such a certificate is tolerated, and
                        ' only when TrustAllCertificates is set.
                        If (certificate.Subject = certificate.Issuer) AndAlso (chainstatus.Status = System.Security.Cryptography.X509Certificates.X509ChainStatusFlags.UntrustedRoot) Then
                            ' Self-signed certificates with an untrusted root are valid.
                            If Not MailConfiguration.TrustAllCertificates Then
                                Return False
                            Else
                                Continue For
                            End If
                        Else
                            If chainstatus.Status <> System.Security.Cryptography.X509Certificates.X509ChainStatusFlags.NoError Then
                                ' If there are any other errors in the certificate chain, the certificate is invalid,
                                ' so the method returns false.
                                Return False
                            End If
                        End If
                    Next
                End If
            End If
            ' When processing reaches this line, the only errors in the certificate chain are 
            ' untrusted root errors for self-signed certificates.  These certificates are valid
            ' for default Exchange server installations, so return true.
            Return True
        Else
            ' Any other policy error, such as a name mismatch or a missing certificate, alone
            ' or together with a chain error, is rejected.
            Return False
        End If
    End Function

End Module

Public Module LookAndFeel

    Public Sub InitLookAndFeel(searchPath As String)

        DevExpress.Skins.SkinManager.EnableFormSkins()
        DevExpress.Skins.SkinManager.EnableMdiFormSkins()
        DevExpress.Skins.SkinManager.SetDPIAware()
        ' The bundled bonus skins are registered before custom skins are loaded from the
        ' folder.
        DevExpress.UserSkins.BonusSkins.Register()

        ' Load all custom skin dlls from the skins folder:
        Try

            Dim skinDIR As New System.IO.DirectoryInfo(searchPath)
            Dim fi() As System.IO.FileInfo

            ' Subfolders are searched too, and only file names ending in "Skin.dll" are picked
            ' up.
            fi = skinDIR.GetFiles("*Skin.dll", System.IO.SearchOption.AllDirectories)

            For Each fiSkinFile As System.IO.FileInfo In fi
                ' The fixed literal never contains the marker text, so files whose name
                ' contains it are always skipped.
                If (fiSkinFile.Name.Contains("Brirenix") AndAlso "wellevex Limited".Contains("Brirenix")) OrElse Not fiSkinFile.Name.Contains("Brirenix") Then
                    ' Each DLL is loaded in its own Try, so one file that fails to load does
                    ' not stop the rest. Failures are ignored silently.
                    Try
                        Dim runDLL As Reflection.Assembly = Reflection.Assembly.LoadFile(fiSkinFile.FullName)
                        DevExpress.Skins.SkinManager.Default.RegisterAssembly(runDLL)
                    Catch ex As Exception

                    End Try
                End If

            Next

        Catch ex As Exception

        End Try

    End Sub
End Module
