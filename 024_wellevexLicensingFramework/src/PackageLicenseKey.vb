Imports System.Math
Imports wellevex.LicensingFramework.OEMExtensions
Imports Newtonsoft.Json

''' <summary>
''' Represents a package license key object for encrypting and decrypting datasets.
''' </summary>
<ProtoBuf.ProtoContract> Public Class PackageLicenseKey
    Inherits LicenseKey

#Region "Declarations"
    ''' <summary>
    ''' The type of the applicable package.
    ''' </summary>
    <ProtoBuf.ProtoMember(201)> Private _packageType As PackageType
    ''' <summary>
    ''' All package keys will have a particular package key version number written in them specifying the key’s issue level.
    ''' </summary>
    <ProtoBuf.ProtoMember(202)> Private _issueVersion As Byte

#End Region

#Region "Properties"
    ''' <summary>
    ''' Gets the type of the applicable package.
    ''' </summary>
    Public ReadOnly Property PackageType As PackageType
        Get
            Return _packageType
        End Get
    End Property
    ''' <summary>
    ''' Gets the key version that and is relevant for support purposes.
    ''' </summary>
    Public ReadOnly Property IssueVersion As Byte
        Get
            Return _issueVersion
        End Get
    End Property
#End Region

#Region "Constructors"
    ''' <summary>
    ''' To be de-serialized only (Serialization)
    ''' </summary>
    Private Sub New()
        ' Fixes the key type for instances created by deserialization.
        MyBase.New(KeyType.PackageLicense)
    End Sub

    ''' <summary>
    ''' Get a new <see cref="PackageLicenseKey"/> object.
    ''' </summary>
    ''' <param name="b">The byte array that represents the license key.</param>
    ''' <exception cref="NoValidMyCCKeyException">The licence key is invalid.</exception>
    Friend Sub New(ByVal b As Byte())
        ' All fields come from the bytes. Validation runs only after the whole layout, including
        ' the base parts, has been read.
        Me.ReadProperties(New IO.MemoryStream(b))
        Me.CheckIfKeyIsMyCCKey()
    End Sub
    ''' <summary>
    ''' Get a new <see cref="PackageLicenseKey"/> object.
    ''' </summary>
    ''' <param name="serverType">The server type for which the license key is.</param>
    ''' <param name="oemManufacturerType">The OEM manufacturer for which the license key is.</param>
    ''' <param name="serialNumber">The serial number of the license key.</param>
    ''' <param name="numberOfLicenses">The number of licenses of the license key.</param>
    ''' <param name="packageType">The type of the applicable package.</param>
    ''' <param name="issueVersion">The issue version of the package license key.</param>
    ''' <exception cref="NoValidMyCCKeyException">The licence key is invalid.</exception>
    Friend Sub New(ByVal serverType As ServerType, ByVal oemManufacturerType As OEMManufacturerType, ByVal serialNumber As Integer, ByVal numberOfLicenses As UInt16, ByVal packageType As PackageType, ByVal issueVersion As Byte)
        MyBase.New(KeyType.PackageLicense, serverType, oemManufacturerType, serialNumber, numberOfLicenses)
        Me._packageType = packageType
        Me._issueVersion = issueVersion
        ' Runs after the package fields are set. If checked earlier, the default issue version of
        ' 0 would fail.
        Me.CheckIfKeyIsMyCCKey()
    End Sub

    ''' <summary>
    ''' Get a new <see cref="PackageLicenseKey"/> object.
    ''' </summary>
    ''' <param name="serverType">The server type for which the license key is.</param>
    ''' <param name="oemManufacturerType">The OEM manufacturer for which the license key is.</param>
    ''' <param name="serialNumber">The serial number of the license key.</param>
    ''' <param name="numberOfLicenses">The number of licenses of the license key.</param>
    ''' <param name="daysValid">The days the license key is valid.</param>
    ''' <param name="packageType">The type of the applicable package.</param>
    ''' <param name="issueVersion">The issue version of the package license key.</param>
    ''' <exception cref="NoValidMyCCKeyException">The licence key is invalid.</exception>
    Friend Sub New(ByVal serverType As ServerType, ByVal oemManufacturerType As OEMManufacturerType, ByVal serialNumber As Integer, ByVal numberOfLicenses As UInt16, ByVal daysValid As UInt16, ByVal packageType As PackageType, ByVal issueVersion As Byte)
        MyBase.New(KeyType.PackageLicense, serverType, oemManufacturerType, serialNumber, numberOfLicenses, daysValid)
        Me._packageType = packageType
        Me._issueVersion = issueVersion
        Me.CheckIfKeyIsMyCCKey()
    End Sub

    ''' <summary>
    ''' Get a new <see cref="PackageLicenseKey"/> object.
    ''' </summary>
    ''' <param name="serverType">The server type for which the license key is.</param>
    ''' <param name="oemManufacturerType">The OEM manufacturer for which the license key is.</param>
    ''' <param name="serialNumber">The serial number of the license key.</param>
    ''' <param name="numberOfLicenses">The number of licenses of the license key.</param>
    ''' <param name="validTillDate">The point of time, when the license key is no longer valid to decrypt the bill data.</param>
    ''' <param name="packageType">The type of the applicable package.</param>
    ''' <param name="issueVersion">The issue version of the package license key.</param>
    ''' <exception cref="NoValidMyCCKeyException">The licence key is invalid.</exception>
    Friend Sub New(ByVal serverType As ServerType, ByVal oemManufacturerType As OEMManufacturerType, ByVal serialNumber As Integer, ByVal numberOfLicenses As UInt16, ByVal validTillDate As DateTime, ByVal packageType As PackageType, ByVal issueVersion As Byte)
        MyBase.New(KeyType.PackageLicense, serverType, oemManufacturerType, serialNumber, numberOfLicenses, validTillDate)
        Me._packageType = packageType
        Me._issueVersion = issueVersion
        Me.CheckIfKeyIsMyCCKey()
    End Sub
#End Region

#Region "Methods (protected)"
    ''' <summary>
    ''' Constructs the byte array, representing this license key.
    ''' </summary>
    ''' <param name="stream">Reference to the byte data stream.</param>
    Protected Overrides Sub WriteProperties(ByRef stream As System.IO.Stream)

        MyBase.WriteProperties(stream)

        ' The package part is a UInt16 package type, a one-byte issue version and a zero byte:
        ' four bytes after the LicenseKey fields. ReadProperties reads the same order and rejects
        ' a nonzero last byte.
        Dim writer As New IO.BinaryWriter(stream)

        'add package type
        writer.Write(CType(Me._packageType, UInt16))
        'add issue version
        writer.Write(Me._issueVersion)
        'add sub part
        writer.Write(CByte(0))

    End Sub

    ''' <summary>
    ''' Constructs this license key by the specified byte array.
    ''' </summary>
    ''' <param name="stream">The byte array.</param>
    ''' <exception cref="NoValidMyCCKeyException">The licence key is invalid.</exception>
    Protected Overrides Sub ReadProperties(ByRef stream As System.IO.Stream)
        Dim packageKeySubPart As Byte = 0

        Try
            MyBase.ReadProperties(stream)
            Dim reader As New IO.BinaryReader(stream)

            Me._packageType = CType(reader.ReadUInt16(), PackageType)
            Me._issueVersion = reader.ReadByte()
            packageKeySubPart = reader.ReadByte()
        Catch ex As Exception
            Trace.Error(ex)
            ' Any failure reading this part or the base part ends here with this message,
            ' whichever field caused it.
            Throw New NoValidMyCCKeyException("Can not read package license key. The package type of the license key is not valid.")
        End Try
        ' Checked outside the Try so that this message is not replaced by the one above.
        If packageKeySubPart <> 0 Then
            Throw New NoValidMyCCKeyException("Can not read package license key. The key part is not valid.")
        End If

    End Sub

    ''' <summary>
    ''' Checks by internal rules if this is a valid license key.
    ''' </summary>
    ''' <exception cref="NoValidMyCCKeyException">The licence key is not a valid license key.</exception>
    Protected Overrides Sub CheckIfKeyIsMyCCKey()
        MyBase.CheckIfKeyIsMyCCKey()

        'check the package type parameter

        If Me.PackageType < Me.PackageType.GetMinValue() OrElse Me.PackageType > Me.PackageType.GetMaxAllowedValue() Then
            ' Bounds come from the OEMExtensions helpers. Unlike the SUS key, only the allowed
            ' package types pass.
            Throw New NoValidMyCCKeyException("Check package license key. The package type of the license key is not valid.")
        End If

        'minimal allowed issue version 9

        If Me.IssueVersion < 9 Then
            Throw New NoValidMyCCKeyException("Check package license key. The issue version is not valid.")
        End If
    End Sub

    Protected Overrides Function GetTypeString() As String
        ' Enum.GetName returns Nothing for a value not defined in PackageType.
        Return System.Enum.GetName(GetType(PackageType), Me.PackageType)
    End Function
#End Region

End Class
