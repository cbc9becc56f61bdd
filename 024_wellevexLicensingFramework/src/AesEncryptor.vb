' Symmetric AES wrapper bound to one 32-byte key and one 16-byte IV fixed at construction. Each
' call creates a fresh Aes instance with the framework's default cipher mode. It applies the
' requested padding, PKCS7 unless another is given. The whole buffer is transformed in one
' TransformFinalBlock call. Any exception, such as bad padding or a null buffer, is swallowed and
' Nothing is returned.
Imports System.Security.Cryptography

Public Class AesEncryptor
    Implements IEncryptor

#Region "<Constants>"

    Private Const _DefaultPaddingMode As PaddingMode = PaddingMode.PKCS7
    Private Const _KeyCount As Integer = 32
    Private Const _IVCount As Integer = 16

#End Region '</Constants>

#Region "<Fields>"

    Private ReadOnly _key() As Byte

    Private ReadOnly _iv() As Byte

#End Region '</Fields>

    Public Sub New(key() As Byte, iv() As Byte)

        If key Is Nothing Then Throw New ArgumentNullException("key")
        ' These sizes match a 256-bit AES key and the 128-bit AES block that the IV must fill.
        If Not key.Count = _KeyCount Then Throw New ArgumentOutOfRangeException("key count")
        If iv Is Nothing Then Throw New ArgumentNullException("iv")
        If Not iv.Count = _IVCount Then Throw New ArgumentOutOfRangeException("iv count")

        ' The caller's arrays are kept by reference, so changing them afterward changes this
        ' encryptor's key or IV.
        _key = key
        _iv = iv
    End Sub

    Public Function Encrypt(plainBytes() As Byte) As Byte() Implements IEncryptor.Encrypt
        Return Encrypt(plainBytes, _DefaultPaddingMode)
    End Function

    ''' <summary>
    ''' With PaddingMode.None the input length must be a multiple of 16 bytes; otherwise the
    ''' transform throws and Nothing is returned.
    ''' </summary>
    Public Function Encrypt(plainBytes() As Byte, paddingMode As PaddingMode) As Byte() Implements IEncryptor.Encrypt
        Try
            Using aesCrypto As Aes = Aes.Create
                aesCrypto.Padding = paddingMode

                Using cryptoTrans As ICryptoTransform = aesCrypto.CreateEncryptor(_key, _iv)
                    Return cryptoTrans.TransformFinalBlock(plainBytes, 0, plainBytes.Length)
                End Using
            End Using
        Catch ex As Exception

        End Try

        Return Nothing
    End Function

    Public Function Decrypt(cipherBytes() As Byte) As Byte() Implements IEncryptor.Decrypt
        Return Decrypt(cipherBytes, _DefaultPaddingMode)
    End Function

    Public Function Decrypt(cipherBytes() As Byte, paddingMode As PaddingMode) As Byte() Implements IEncryptor.Decrypt
        Try
            Using aesCrypto As Aes = Aes.Create
                aesCrypto.Padding = paddingMode
                Using cryptoTrans As ICryptoTransform = aesCrypto.CreateDecryptor(_key, _iv)
                    Return cryptoTrans.TransformFinalBlock(cipherBytes, 0, cipherBytes.Length)
                End Using
            End Using
        Catch ex As Exception

        End Try

        Return Nothing
    End Function

End Class
