' Decodes a 30-letter license code into a Key. GetKeyFromBase26 turns the letters into 17 bytes,
' and GetKeyVersion recovers the version by XOR-ing four of them. For version 3, Decrypt(String)
' AES-decrypts the 16 bytes after the first one and then builds the Key. The two state overloads
' run that same path on a stored license code, require a matching key type and then apply the
' stored state. Failures are logged through Trace and end in Nothing, so callers must check the
' result.
Imports System.IO
Imports System.Security.Cryptography
Imports wellevex.Tracing
Imports wellevex.Versioning

Public Class KeyDecryptor
#Region "<Constants>"

    ''' <summary>
    ''' Just list of letters from A to Z.
    ''' </summary>
    Public Const _AToZ As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"

    ''' <summary>
    ''' Length of key without version number.
    ''' </summary>
    Public Const _KeyLength As UInt16 = 17

    ''' <summary>
    ''' Leng of key base26 key.
    ''' </summary>
    Public Const _Base26Length As UInt16 = 30

#End Region '</Constants>

#Region "<Fields>"

    ' AES key (32 bytes); supply the real value.
    Private ReadOnly _key As Byte() = New Byte(31) {}

    ' AES initialization vector (16 bytes); supply the real value.
    Private ReadOnly _iv As Byte() = New Byte(15) {}

    Private Trace As Trace = New Trace(TraceFacilities.LicensingTraceFacility, TraceSwitches.LicensingTraceSwitch, AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly))

#End Region

    ''' <summary>
    ''' Gets key version encoded in byte value.
    ''' Because key version is piece of xored key, xored bytes are passed as parameter cryptMasks.
    ''' </summary>
    ''' <param name="encryptedKey">Decrypted less version byte key.</param>
    Public Function GetKeyVersion(encryptedKey() As Byte) As Byte
        ' Expects the raw 17 bytes produced by GetKeyFromBase26, before any AES decryption.
        If encryptedKey Is Nothing Then Throw New ArgumentNullException("encryptedKey")
        If encryptedKey.Length <> _KeyLength Then Throw New ArgumentOutOfRangeException("encryptedKey")

        Try
            ' Version = byte 0 XOR bytes 2, 5 and 10; for example 0x0F, 0x01, 0x02, 0x0F give
            ' 0x0E, then 0x0C, then 3. Bytes 2, 5 and 10 lie inside the encrypted block, so the
            ' version depends on the ciphertext.
            Return SimpleXorCrypt(encryptedKey(0), {encryptedKey(2), encryptedKey(5), encryptedKey(10)})
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        ' After a logged exception the Byte result is Nothing, i.e. 0, which Decrypt treats as an
        ' unsupported version.
        Return Nothing
    End Function

    ''' <summary>
    ''' Gets decrypted key without version number from Base26 string.
    ''' </summary>
    Friend Function GetKeyFromBase26(base26 As String) As Byte()
        If String.IsNullOrEmpty(base26) Then Throw New ArgumentNullException("base26")
        ' 30 letters = 2 for the leading byte plus 4 groups of 7 letters for four UInt32 values,
        ' which gives 1 + 4 × 4 = 17 bytes.
        If base26.Length <> _Base26Length Then Throw New ArgumentOutOfRangeException("base26")

        Try
            Dim encryptedKey(_KeyLength - 1) As Byte

            Using reader As New IO.StringReader(base26)
                ' The MemoryStream wraps the fixed 17-byte array and cannot grow, so the writer
                ' fills that array in place.
                Using memStream As New MemoryStream(encryptedKey)
                    Using writer As New BinaryWriter(memStream)

                        Dim buffer(1) As Char
                        reader.Read(buffer, 0, 2)
                        writer.Write(Base26ToByte(New String(buffer)))

                        ' BinaryWriter writes each UInt32 as 4 little-endian bytes, so the
                        ' position goes 1, 5, 9, 13, 17 and the loop runs exactly four times,
                        ' consuming all 30 letters.
                        Do While (writer.BaseStream.Position < _KeyLength)
                            ReDim buffer(6)
                            reader.Read(buffer, 0, 7)
                            writer.Write(Base26ToUInteger(New String(buffer)))
                        Loop

                        If encryptedKey.Length = _KeyLength Then Return encryptedKey
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Decrypts license code to license object.
    ''' </summary>
    ''' <param name="licenseCode">License code to decrypt including version number.</param>
    ''' <returns>Decrypted license with all properties.</returns>
    Public Function Decrypt(licenseCode As String) As Key
        Try
            Dim encryptedKey = GetKeyFromBase26(licenseCode)
            Dim encryptedKeyVersion = GetKeyVersion(encryptedKey)

            ' Only version 3 is decoded; every other value, including the 0 returned on error, is
            ' logged and gives Nothing.
            Select Case encryptedKeyVersion
                Case 3
                    ' Output layout: the version byte, then the 16 bytes obtained by decrypting
                    ' bytes 1–16 as a single AES block without padding, for exactly 17 bytes.
                    Dim decryptedKey(_KeyLength - 1) As Byte

                    Using encKeyMem As New MemoryStream(encryptedKey)
                        Using reader As New BinaryReader(encKeyMem)
                            Using decKeyMem As New MemoryStream(decryptedKey)
                                Using writer As New BinaryWriter(decKeyMem)
                                    ' Byte 0 of the output holds the recovered version number, not
                                    ' the raw first byte of the code.
                                    writer.Write(encryptedKeyVersion)

                                    reader.BaseStream.Position = 1 'Set reader position to second byte.

                                    'Decrypt
                                    writer.Write((New AesEncryptor(_key, _iv)).Decrypt(reader.ReadBytes(16), PaddingMode.None))
                                End Using
                            End Using
                        End Using
                    End Using

                    ' A Nothing from Key.CreateNew is logged; on success the original letter code
                    ' is attached to the key.
                    Dim k As Key = Key.CreateNew(decryptedKey)

                    If k IsNot Nothing Then
                        k.LicenseCode = licenseCode
                        Return k
                    Else
                        Trace.Error("Decrypt - Key with license code ", licenseCode, " can NOT be created.")
                    End If
                Case Else
                    Trace.Error("Key version: ", encryptedKeyVersion, " is NOT supported for decryption.")
            End Select
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return Nothing
    End Function

    Public Function Decrypt(keyState As KeyState) As Key
        Try
            ' Runs the full code decryption, then accepts only FeatureSUS or PackageSUS keys,
            ' which are cast to SUSKey.
            If keyState IsNot Nothing Then
                Dim decryptedKey As Key = Decrypt(keyState.LicenseCode)

                If decryptedKey IsNot Nothing Then
                    If decryptedKey.KeyType = KeyType.FeatureSUS OrElse decryptedKey.KeyType = KeyType.PackageSUS Then
                        Dim susKeyItem As SUSKey = CType(decryptedKey, SUSKey)

                        ' The state from before the apply step is kept only to log when the stored
                        ' state matches it; the key is returned either way.
                        Dim savedState As KeyState = susKeyItem.GetKeyState
                        susKeyItem.ApplyKeyState(keyState)

                        If savedState = susKeyItem.GetKeyState Then
                            Trace.Info("SUS key state has NOT changed.")
                        End If

                        Return decryptedKey
                    Else
                        Trace.Error("Wrong key Type ", decryptedKey.KeyType, ".")
                    End If
                Else
                    Trace.Error("LicenseCode ", keyState.LicenseCode, " of keyState can NOT be decrypted.")
                End If
            Else
                Trace.Error("Key state is nothing.")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return Nothing
    End Function

    Public Function Decrypt(licenseKeyState As LicenseKeyState) As Key
        Try
            If licenseKeyState IsNot Nothing Then
                Dim decryptedKey As Key = Decrypt(licenseKeyState.LicenseCode)
                If decryptedKey IsNot Nothing Then
                    ' Same flow as the KeyState overload, but limited to FeatureLicense and
                    ' PackageLicense keys, which are cast to LicenseKey.
                    If decryptedKey.KeyType = KeyType.FeatureLicense OrElse decryptedKey.KeyType = KeyType.PackageLicense Then
                        Dim licenseKeyItem As LicenseKey = CType(decryptedKey, LicenseKey)

                        Dim savedState As KeyState = licenseKeyItem.GetKeyState
                        licenseKeyItem.ApplyKeyState(licenseKeyState)

                        ' The current state is cast to KeyState for comparison with the saved
                        ' copy; a match is only logged.
                        If savedState = CType(licenseKeyItem.GetKeyState, KeyState) Then
                            Trace.Info("License key state has NOT changed.")
                        End If

                        Return decryptedKey
                    Else
                        Trace.Error("Wrong key Type ", decryptedKey.KeyType, ".")
                    End If
                Else
                    Trace.Error("LicenseCode ", licenseKeyState.LicenseCode, " of licenseKeyState can NOT be decrypted.")
                End If
            Else
                Trace.Error("License key state is nothing.")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Converteds Base26 string to Byte equivalent.
    ''' </summary>
    Private Shared Function Base26ToByte(base26 As String) As Byte
        ' Two letters, least significant first, each worth its ASCII code minus 65 (A=0 … Z=25):
        ' "BA" is 1 and "AB" is 26. Only results up to 255 fit the Byte return.
        Dim result As UInt64 = 0
        Dim multiplicand As UInt64 = 1

        Dim buffer As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes(base26)
        result = Convert.ToUInt64(result + ((buffer(0) - 65) * multiplicand))
        multiplicand = Convert.ToUInt64(multiplicand * 26)
        result = Convert.ToUInt64(result + ((buffer(1) - 65) * multiplicand))

        Return result
    End Function

    ''' <summary>
    ''' Seven letters in the same least-significant-first base 26: "BAAAAAA" is 1, "ABAAAAA" is 26,
    ''' and each further place multiplies by 26.
    ''' </summary>
    Private Shared Function Base26ToUInteger(base26 As String) As UInt32
        Dim result As UInt64 = 0
        Dim multiplicand As UInt64 = 1

        Dim buffer As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes(base26)
        result = Convert.ToUInt64(result + ((buffer(0) - 65) * multiplicand))

        For i As Integer = 1 To 6 Step 1
            multiplicand = Convert.ToUInt64(multiplicand * 26)
            result = Convert.ToUInt64(result + ((buffer(i) - 65) * multiplicand))
        Next

        Return result
    End Function

    ''' <summary>
    ''' XOR with three masks in any order; applying the same masks twice restores the value, so the
    ''' same call both encodes and decodes.
    ''' </summary>
    Public Shared Function SimpleXorCrypt(value As Byte, cryptMasks As Byte()) As Byte
        If cryptMasks Is Nothing Then Throw New ArgumentNullException("cryptMasks")
        If cryptMasks.Length <> 3 Then Throw New ArgumentOutOfRangeException("cryptMasks")

        Return value Xor cryptMasks(0) Xor cryptMasks(1) Xor cryptMasks(2)
    End Function
End Class
