Imports System.IO
Imports ProtoBuf

''' <summary>
''' Feature specific SUS key.
''' </summary>
''' <remarks>
''' The keep them protobuf serializable for WCF communication an custom property always needs to be an
''' member variable with a ProtoMember attribute and an property to access this member value.
''' Property needs to be public ReadOnly and the member value private and read only if possible.
''' The initial value of the member variable needs to be set at the constructors.
''' First the serialization contract number needs to be increased two arround.
''' </remarks>
<ProtoContract()>
Public Class FeatureSUSKey
    Inherits SUSKey

    ''' <summary>
    ''' The Feature which is covered with this license key.
    ''' </summary>
    <ProtoMember(201)>
    Private _featureType As FeatureType

    ''' <summary>
    ''' Gets the feature type.
    ''' </summary>
    ''' <value>The feature.</value>
    Public ReadOnly Property FeatureType As FeatureType
        Get
            Return _featureType
        End Get
    End Property

    ''' <summary>
    ''' Initializes a new instance of the FeatureSUSKey class.
    ''' </summary>
    Public Sub New()
        ' The check runs on default values here, so a zero feature type must lie in the
        ' allowed range or this constructor throws.
        MyBase.New(KeyType.FeatureSUS)

        CheckIfKeyIsMyCCKey()
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the FeatureSUSKey class.
    ''' </summary>
    ''' <param name="b">The byte array.</param>
    Friend Sub New(b As Byte())

        ' The parameterless SUSKey constructor runs first and the bytes then overwrite the
        ' fields. The range check follows because reading does not validate values.
        ReadProperties(New MemoryStream(b))

        CheckIfKeyIsMyCCKey()
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the FeatureSUSKey class.
    ''' </summary>
    ''' <param name="serverType">Type of the server.</param>
    ''' <param name="oemManufacturerType">Type of the oem manufacturer.</param>
    ''' <param name="serialNumber">The serial number.</param>
    ''' <param name="numberOfLicenses">The number of licenses.</param>
    ''' <param name="numberOfSusMonths">The number of sus months.</param>
    ''' <param name="featureType">The feature type.</param>
    Friend Sub New(serverType As ServerType,
                   oemManufacturerType As OEMManufacturerType,
                   serialNumber As Integer,
                   numberOfLicenses As UInt16,
                   numberOfSusMonths As Byte,
                   featureType As FeatureType)
        ' Months arrive as a Byte, so at most 255.
        MyBase.New(KeyType.FeatureSUS,
                   serverType,
                   oemManufacturerType,
                   serialNumber,
                   numberOfLicenses,
                   numberOfSusMonths)

        _featureType = featureType

        CheckIfKeyIsMyCCKey()
    End Sub

    ''' <summary>
    ''' This must mirror ReadProperties: the feature type as UInt16, then a reserved Int16 of 0.
    ''' </summary>
    Protected Overrides Sub WriteProperties(ByRef stream As Stream)
        MyBase.WriteProperties(stream)

        Dim wr As New BinaryWriter(stream)
        wr.Write(CUShort(_featureType))
        wr.Write(CShort(0))
    End Sub

    ''' <summary>
    ''' The Try covers the base read too, so a short array or any base read error ends with the
    ''' feature-type message.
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
            Throw New NoValidMyCCKeyException("Can not read feature SUS key. The feature type of the SUS key is not valid.")
        End Try

        ' A nonzero reserved word rejects the key. It is checked outside the Try so this
        ' message is kept.
        If (b <> 0) Then
            Throw New NoValidMyCCKeyException("Can not read feature SUS key. The key part is not valid.")
        End If
    End Sub

    Protected Overrides Sub CheckIfKeyIsMyCCKey()
        MyBase.CheckIfKeyIsMyCCKey()

        If (FeatureType < FeatureTypeExtensions.GetMinValue(FeatureType) OrElse
            FeatureType > FeatureTypeExtensions.GetMaxAllowedValue(FeatureType)) Then
            Throw New NoValidMyCCKeyException("Check feature SUS key. The feature type of the SUS key is not valid.")
        End If

    End Sub

    Protected Overrides Function GetTypeString() As String
        Return [Enum].GetName(GetType(FeatureType), FeatureType)
    End Function

End Class
