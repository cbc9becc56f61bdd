Imports System.IO
Imports ProtoBuf
Imports wellevex.Util

''' <summary>
''' Feature license key.
''' </summary>
''' <remarks>
''' The keep them protobuf serializable for WCF communication an custom property always needs to be an
''' member variable with a ProtoMember attribute and an property to access this member value.
''' Property needs to be public ReadOnly and the member value private and read only if possible.
''' The initial value of the member variable needs to be set at the constructors.
''' First the serialization contract number needs to be increased two arround.
''' </remarks>
<ProtoContract()>
Public Class FeatureLicenseKey
    Inherits LicenseKey

    ''' <summary>
    ''' The Feature which is covered with this license key.
    ''' </summary>
    <ProtoMember(201)>
    Private _featureType As FeatureType

    ''' <summary>
    ''' Gets the feature type.
    ''' </summary>
    ''' <value>The feature type.</value>
    Public ReadOnly Property FeatureType As FeatureType
        Get
            Return _featureType
        End Get
    End Property

    ''' <summary>
    ''' Initializes a new instance of the FeatureLicenseKey class.
    ''' </summary>
    Public Sub New()
        MyBase.New(KeyType.FeatureLicense)

        CheckIfKeyIsMyCCKey()
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the FeatureLicenseKey class.
    ''' </summary>
    ''' <param name="b">The byte array.</param>
    Friend Sub New(b As Byte())

        ' No explicit base call, so the parameterless LicenseKey constructor runs first. The
        ' bytes then overwrite the fields. The validity check still has to follow, because
        ' reading rejects only a bad layout, not out-of-range values.
        ReadProperties(New MemoryStream(b))

        CheckIfKeyIsMyCCKey()

    End Sub

    ''' <summary>
    ''' Initializes a new instance of the FeatureLicenseKey class.
    ''' </summary>
    ''' <param name="serverType">Type of the server.</param>
    ''' <param name="oemManufacturerType">Type of the oem manufacturer.</param>
    ''' <param name="serialNumber">The serial number.</param>
    ''' <param name="numberOfLicenses">The number of licenses.</param>
    ''' <param name="featureType">The feature type.</param>
    Friend Sub New(serverType As ServerType,
                   oemManufacturerType As OEMManufacturerType,
                   serialNumber As Integer,
                   numberOfLicenses As UInt16,
                   featureType As FeatureType)
        MyBase.New(KeyType.FeatureLicense,
                   serverType,
                   oemManufacturerType,
                   serialNumber,
                   numberOfLicenses)

        _featureType = featureType

        ' This must come after _featureType is assigned, because the check reads FeatureType.
        ' An unknown feature type makes the constructor throw NoValidMyCCKeyException.
        CheckIfKeyIsMyCCKey()
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the FeatureLicenseKey class.
    ''' </summary>
    ''' <param name="serverType">Type of the server.</param>
    ''' <param name="oemManufacturerType">Type of the oem manufacturer.</param>
    ''' <param name="serialNumber">The serial number.</param>
    ''' <param name="numberOfLicenses">The number of licenses.</param>
    ''' <param name="daysValid">The days the key is valid.</param>
    ''' <param name="featureType">The feature type.</param>
    Friend Sub New(serverType As ServerType,
                   oemManufacturerType As OEMManufacturerType,
                   serialNumber As Integer,
                   numberOfLicenses As UInt16,
                   daysValid As UInt16,
                   featureType As FeatureType)
        MyBase.New(KeyType.FeatureLicense,
                   serverType,
                   oemManufacturerType,
                   serialNumber,
                   numberOfLicenses,
                   daysValid)

        _featureType = featureType

        CheckIfKeyIsMyCCKey()
    End Sub


    ''' <summary>
    ''' Same as the daysValid overload, except that the expiry is passed to the base as an
    ''' absolute date.
    ''' </summary>
    Friend Sub New(serverType As ServerType,
                   oemManufacturerType As OEMManufacturerType,
                   serialNumber As Integer,
                   numberOfLicenses As UInt16,
                   validTillDate As DateTime,
                   featureType As FeatureType)
        MyBase.New(KeyType.FeatureLicense,
                   serverType,
                   oemManufacturerType,
                   serialNumber,
                   numberOfLicenses,
                   validTillDate)

        _featureType = featureType

        CheckIfKeyIsMyCCKey()
    End Sub

    ''' <summary>
    ''' Layout after the base fields: the feature type as UInt16, then a reserved Int16 that is
    ''' always 0. ReadProperties reads the same two values in the same order, so both methods
    ''' must change together.
    ''' </summary>
    Protected Overrides Sub WriteProperties(ByRef stream As Stream)
        MyBase.WriteProperties(stream)

        Dim wr As New BinaryWriter(stream)
        ' The feature type must fit in 0 to 65535 to be written here.
        wr.Write(CUShort(_featureType))
        wr.Write(CShort(0))
    End Sub

    ''' <summary>
    ''' The Try also covers the base read. So any read failure, such as an array too short for
    ''' the four feature bytes, ends with the feature-type message.
    ''' </summary>
    Protected Overrides Sub ReadProperties(ByRef stream As Stream)
        Dim b As Int16 = 0
        Try
            MyBase.ReadProperties(stream)

            Dim rdr As New BinaryReader(stream)
            _featureType = CType(rdr.ReadUInt16(), FeatureType)
            b = rdr.ReadInt16
        Catch ex As Exception
            Trace.Error(ex)
            Throw New NoValidMyCCKeyException("Can not read feature license key. The feature type of the license key is not valid.")
        End Try

        ' This is checked outside the Try so the catch does not replace its message. A nonzero
        ' reserved word rejects the key even when every other field read fine.
        If (b <> 0) Then
            Throw New NoValidMyCCKeyException("Can not read feature license key. The key part is not valid.")
        End If
    End Sub

    Protected Overrides Sub CheckIfKeyIsMyCCKey()
        MyBase.CheckIfKeyIsMyCCKey()

        ' The base check runs first, so an invalid version, key type or serial number is
        ' reported before the feature type. The upper bound is GetMaxAllowedValue, not
        ' GetMaxValue.
        If (FeatureType < FeatureTypeExtensions.GetMinValue(FeatureType) OrElse
            FeatureType > FeatureTypeExtensions.GetMaxAllowedValue(FeatureType)) Then
            Throw New NoValidMyCCKeyException("Check feature license key. The feature type of the license key is not valid.")
        End If
    End Sub

    Public Overrides ReadOnly Property IsServerKey As Boolean
        Get
            ' Only the SERVER_Key feature makes a feature license key a server key. The
            ' ServerType field plays no part here.
            Return (_featureType = FeatureType.SERVER_Key)
        End Get
    End Property


    Protected Overrides Function GetTypeString() As String
        ' Enum.GetName gives Nothing for a value without a name, and ToString then prints it
        ' as empty.
        Return [Enum].GetName(GetType(FeatureType), FeatureType)
    End Function

End Class
