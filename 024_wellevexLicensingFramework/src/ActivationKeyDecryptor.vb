' Turns a JSON activation-key document into an ActivationKey object. GetKeyFromJsonString
' validates the JSON and Base64-decodes its key, for key version 3 only. Decrypt then reads a
' length-prefixed blob from those bytes and checks an RSA SHA-512 signature against the embedded
' public key. Only after that check passes does it hand the signed bytes to ObjectEncryptor. Every
' failure path ends in Nothing instead of an exception, and the ones caught here are logged
' through Trace.
Imports System.IO
Imports System.Security.Cryptography
Imports wellevex.Tracing
Imports wellevex.Versioning
Imports Newtonsoft.Json

Public Class ActivationKeyDecryptor
    Private Trace As Trace = New Trace(TraceFacilities.LicensingTraceFacility, TraceSwitches.LicensingTraceSwitch, AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly))

    ' Public key of RSA key encrytor. DO NOT MODIFY!
    Private ReadOnly _publicRsaKeyOfEncryptor As String = "<RSAKeyValue><Modulus>u4Eh64/44GErHstzm357C34TGplu9JKZ6iiOHMtq4viptdRJyhQkpbvZDfRmNtNqR/t8COBDW/Ma5NWJWJ5QkanB0CdBT7dI2w2YMeNhsmYVJTSdJnGNzcNs2aIjvibxNKEugaLE+ARRVCJgwr2colRuStXS3sjZJTWQgdTNzj0=</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>"

    Public Function Decrypt(jsonString As String) As ActivationKey
        Try
            Using memStream As New MemoryStream(GetKeyFromJsonString(jsonString))
                Using reader As New BinaryReader(memStream)
                    Using activationKeyRSAcp As New RSACryptoServiceProvider
                        activationKeyRSAcp.FromXmlString(_publicRsaKeyOfEncryptor)

                        ' Blob layout: two little-endian Int32 counts, then the encrypted key,
                        ' then its signature; counts of 400 and 128 put the key at bytes 8–407 and
                        ' the signature at bytes 408–535.
                        Dim encryptedActivationKeyBytesCount As Integer = reader.ReadInt32
                        Dim encryptedActivationKeySignatureBytesCount As Integer = reader.ReadInt32

                        Dim encryptedActivationKeyBytes() As Byte = reader.ReadBytes(encryptedActivationKeyBytesCount)
                        Dim encryptedActivationKeySignatureBytes() As Byte = reader.ReadBytes(encryptedActivationKeySignatureBytesCount)

                        ' The signature covers the still-encrypted bytes, so altered data is
                        ' rejected before any decryption happens; a blob shorter than its counts
                        ' makes ReadBytes return fewer bytes and fails this check.
                        If activationKeyRSAcp.VerifyData(encryptedActivationKeyBytes, New SHA512CryptoServiceProvider, encryptedActivationKeySignatureBytes) Then
                            Dim akEncryptor As New ObjectEncryptor
                            Dim decryptedActivationKey As ActivationKey = akEncryptor.Decrypt(Of ActivationKey)(encryptedActivationKeyBytes)

                            Return decryptedActivationKey
                        Else
                            Trace.Error("Can NOT verify activation key.")
                        End If
                    End Using
                End Using
            End Using
        Catch ex As CryptographicException
            Trace.Error(ex.Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return Nothing
    End Function

    Private Function GetKeyFromJsonString(jsonString As String) As Byte()
        'Json deserialization
        Dim ektojson As EncryptedActivationKey = JsonConvert.DeserializeObject(Of EncryptedActivationKey)(jsonString)
        With ektojson
            .CheckIfValid()

            ' Any other version is logged and returns Nothing, which makes the MemoryStream
            ' constructor in Decrypt throw into its general Catch.
            If .KeyVersion = 3 Then
                Return Convert.FromBase64String(ektojson.Key)
            Else
                Trace.Error("Key version ", .KeyVersion, " is NOT supported.")
                ektojson = Nothing
                Return Nothing
            End If
        End With
    End Function

End Class
