' Encrypts and decrypts byte arrays; the overloads let callers choose a PaddingMode, while the
' others leave it to the implementation.
Imports System.Security.Cryptography

Public Interface IEncryptor
    Function Encrypt(plainBytes As Byte()) As Byte()
    Function Encrypt(plainBytes As Byte(), paddingMode As PaddingMode) As Byte()

    Function Decrypt(cipherBytes As Byte()) As Byte()
    Function Decrypt(cipherBytes As Byte(), paddingMode As PaddingMode) As Byte()
End Interface
