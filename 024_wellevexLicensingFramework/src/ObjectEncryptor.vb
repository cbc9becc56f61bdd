' Protects objects as bytes. Encrypt serializes the object with ProtoBufSerializer and appends the
' SHA-256 hash of those bytes. It then AES-encrypts the whole with the shared static key and IV.
' Decrypt reverses these steps and deserializes only when the recomputed hash matches. A null
' input, a hash mismatch or any exception gives Nothing.
Imports System.Security.Cryptography

Public Class ObjectEncryptor
    ' AES key (32 bytes); supply the real value.
    Private Shared ReadOnly Key() As Byte = New Byte(31) {}
    ' AES initialization vector (16 bytes); supply the real value.
    Private Shared ReadOnly IV() As Byte = New Byte(15) {}

    Public Function Encrypt(Of T As Class)(plainObject As T) As Byte()
        Try
            If plainObject IsNot Nothing Then
                Dim objectBytes() As Byte = wellevex.Serializer.ProtoBufSerializer.Serialize(Of T)(plainObject)

                Using shaEncryptor As SHA256 = SHA256.Create
                    Dim hashValue() As Byte = shaEncryptor.ComputeHash(objectBytes)
                    Dim mergedBytes As IEnumerable(Of Byte) = objectBytes.Concat(hashValue)

                    Return (New AesEncryptor(Key, IV)).Encrypt(mergedBytes.ToArray)
                End Using
            End If
        Catch ex As Exception

        End Try

        Return Nothing
    End Function

    Public Function Decrypt(Of T As Class)(encryptedBytes() As Byte) As T
        Try
            If encryptedBytes IsNot Nothing Then
                Dim decryptedBytes() As Byte = (New AesEncryptor(Key, IV)).Decrypt(encryptedBytes)

                Using shaEncryptor As SHA256 = SHA256.Create
                    ' HashSize is 256 bits, so the last 32 bytes are the hash; 100 decrypted bytes
                    ' split into 68 object bytes and 32 hash bytes.
                    Dim hashValueLength As Integer = shaEncryptor.HashSize / 8
                    Dim objectBytesLength As Integer = decryptedBytes.Length - hashValueLength
                    Dim objectBytes() As Byte = decryptedBytes.Take(objectBytesLength).ToArray
                    Dim originalHash() As Byte = decryptedBytes.Skip(objectBytesLength).Take(hashValueLength).ToArray

                    ' Corrupted or altered data fails this comparison and falls through to
                    ' Nothing.
                    If originalHash.SequenceEqual(shaEncryptor.ComputeHash(objectBytes)) Then
                        Return wellevex.Serializer.ProtoBufSerializer.Deserialize(Of T)(objectBytes)
                    End If
                End Using
            End If
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

End Class
