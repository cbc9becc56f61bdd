Imports System.Math
Imports wellevex.LicensingFramework.OEMExtensions
Imports Newtonsoft.Json

''' <summary>
''' Represents a package SUS (Software Update Service) key to renew a package license key.
''' </summary>
<ProtoBuf.ProtoContract> Public Class PackageSUSKey
    Inherits SUSKey

#Region "Declarations"
    ''' <summary>
    ''' The type of the applicable package.
    ''' </summary>
    <ProtoBuf.ProtoMember(201)> Private _packageType As PackageType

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
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Get a new <see cref="PackageSUSKey"/> object.
    ''' </summary>
    Public Sub New()
        MyBase.New(KeyType.PackageSUS)
        ' Validates at once, while _packageType still holds its default.
        Me.CheckIfKeyIsMyCCKey()
    End Sub
    ''' <summary>
    ''' Get a new <see cref="PackageSUSKey"/> object.
    ''' </summary>
    ''' <param name="b">The byte array that represents the SUS key.</param>
    ''' <exception cref="NoValidMyCCKeyException">The SUS key is invalid.</exception>
    Friend Sub New(ByVal b As Byte())
        Me.ReadProperties(New IO.MemoryStream(b))
        ' Validation runs after the whole layout, including the base parts, has been read from the
        ' bytes.
        Me.CheckIfKeyIsMyCCKey()
    End Sub
    ''' <summary>
    ''' Get a new <see cref="PackageSUSKey"/> object.
    ''' </summary>
    ''' <param name="serverType">The server type for which the SUS key is.</param>
    ''' <param name="oemManufacturerType">The OEM manufacturer for which the SUS key is.</param>
    ''' <param name="serialNumber">The serial number of the SUS key.</param>
    ''' <param name="numberOfLicenses">The number of licenses of the SUS key.</param>
    ''' <param name="numberOfSusMonths">The number of SUS month's of the SUS key.</param>
    ''' <param name="packageType">The type of the applicable package.</param>
    ''' <exception cref="NoValidMyCCKeyException">The SUS key is invalid.</exception>
    Friend Sub New(ByVal serverType As ServerType, ByVal oemManufacturerType As OEMManufacturerType, ByVal serialNumber As Integer, ByVal numberOfLicenses As UInt16, ByVal numberOfSusMonths As Byte, ByVal packageType As PackageType)
        MyBase.New(KeyType.PackageSUS, serverType, oemManufacturerType, serialNumber, numberOfLicenses, numberOfSusMonths)
        Me._packageType = packageType
        ' Runs after the package type is set.
        Me.CheckIfKeyIsMyCCKey()
    End Sub
#End Region

#Region "Methods (protected)"
    ''' <summary>
    ''' Constructs the byte array, representing this SUS key.
    ''' </summary>
    ''' <param name="stream">Reference to the byte data stream.</param>
    Protected Overrides Sub WriteProperties(ByRef stream As System.IO.Stream)
        MyBase.WriteProperties(stream)

        ' The SUS package part is a UInt16 package type followed by a zero Int16. It is the same
        ' four bytes as the license key's part but has no issue version. ReadProperties rejects a
        ' nonzero second value.
        Dim writer As New IO.BinaryWriter(stream)

        'add package type
        writer.Write(CType(Me._packageType, UInt16))
        'add sub part
        writer.Write(CShort(0))

    End Sub

    ''' <summary>
    ''' Constructs this SUS key by the specified byte array.
    ''' </summary>
    ''' <param name="stream">The byte array.</param>
    ''' <exception cref="NoValidMyCCKeyException">The key is invalid.</exception>
    Protected Overrides Sub ReadProperties(ByRef stream As System.IO.Stream)
        Dim packageKeySubPart As Short = 0

        Try
            MyBase.ReadProperties(stream)
            Dim reader As New IO.BinaryReader(stream)
            Me._packageType = CType(reader.ReadUInt16(), PackageType)
            packageKeySubPart = reader.ReadInt16()
        Catch ex As Exception
            Trace.Error(ex)
            ' Any failure reading this part or the base part ends here, whichever field caused it.
            Throw New NoValidMyCCKeyException("Can not read package SUS key. The package type of the SUS key is not valid.")
        End Try
        ' Checked outside the Try so that this message is not replaced by the one above.
        If packageKeySubPart <> 0 Then
            Throw New NoValidMyCCKeyException("Can not read package SUS Key. The key part is not valid.")
        End If

    End Sub

    ''' <summary>
    ''' Checks by internal rules if this is a valid SUS key.
    ''' </summary>
    ''' <exception cref="NoValidMyCCKeyException">The key is not a valid SUS key.</exception>
    Protected Overrides Sub CheckIfKeyIsMyCCKey()
        ' After the base checks, the package type only has to fit the UInt16 written to the
        ' stream, so undefined PackageType values pass.
        MyBase.CheckIfKeyIsMyCCKey()

        'check the package type parameter
        If CInt(Me.PackageType) < 0 OrElse CInt(Me.PackageType) > 65535 Then
            Throw New NoValidMyCCKeyException("Check package SUS key. The package type of the SUS key is not valid.")
        End If

    End Sub

    Protected Overrides Function GetTypeString() As String
        ' Enum.GetName returns Nothing for a value not defined in PackageType.
        Return System.Enum.GetName(GetType(PackageType), Me.PackageType)
    End Function
#End Region

End Class
