Imports System.IO
Imports ProtoBuf
Imports System.Reflection
Imports wellevex.Util
Imports wellevex.Versioning


''' <summary>
''' General base class for all different kind of license keys.
''' </summary>
''' <remarks>
''' The keep them protobuf serializable for WCF communication an custom property always needs to be an
''' member variable with a ProtoMember attribute and an property to access this member value.
''' Property needs to be public ReadOnly and the member value private and read only if possible.
''' The initial value of the member variable needs to be set at the constructors.
''' First the serialization contract number needs to be increased two arround.
''' </remarks>
<ProtoContract()>
<ProtoInclude(51, GetType(LicenseKey))>
<ProtoInclude(52, GetType(SUSKey))>
Partial Public MustInherit Class Key
    Protected Trace As Tracing.Trace

    Protected Friend Const NumberOfDaysTillKeyActivationRequired As UInt16 = 30
    ''' <summary>
    ''' At this rate 12 SUS months come to 360 days, not a calendar year.
    ''' </summary>
    Protected Friend Const NumberOfSusDaysPerMonth As UInt16 = 30

    Public Const EncodedKeySizeInBytes As UInt16 = 17
    Const _KeyEncodingByteLength As UInt16 = 16

    ''' <summary>
    ''' Minimum version of the key which could be processed. Allows the server to reject older
    ''' keys with the obsolete error.
    ''' </summary>
    Friend Const _MinimumKeyVersion As Int32 = 3

    ''' <summary>
    ''' If any data structure of a key object is changed without possible backward compatiblity,
    ''' the current key version needs to be increased by one. 
    ''' </summary>
    ''' <remarks>
    ''' Change will destroy all existing registries entries.
    ''' </remarks>
    Friend Const _CurrentKeyVersion As Int32 = 3

    ''' <summary>
    ''' Initializes a new instance of the Key class.
    ''' </summary>
    Public Sub New()
        ' Each constructor builds its own Trace. ReadProperties and the NumberOfBookedSUSDays
        ' setter log through it, so it must exist before either runs.
        Trace = New Tracing.Trace(Tracing.TraceFacilities.LicensingTraceFacility,
                                  Tracing.TraceSwitches.LicensingTraceSwitch,
                                  AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly()))

        Me.KeyVersion = _CurrentKeyVersion
        _serverType = ServerType.Default
        DateApplied = DateTime.MinValue
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the Key class.
    ''' </summary>
    ''' <param name="keyType">The key type.</param>
    Protected Sub New(keyType As KeyType)
        Trace = New Tracing.Trace(Tracing.TraceFacilities.LicensingTraceFacility,
                                  Tracing.TraceSwitches.LicensingTraceSwitch,
                                  AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly()))

        Me.KeyVersion = _CurrentKeyVersion
        _serverType = ServerType.Default
        DateApplied = DateTime.MinValue

        _keyType = keyType
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the Key class.
    ''' </summary>
    ''' <param name="keyType">Type of the key.</param>
    ''' <param name="serverType">Type of the server.</param>
    ''' <param name="oemManufacturerType">Type of the oem manufacturer.</param>
    ''' <param name="serialNumber">The serial number.</param>
    ''' <param name="numberOfLicenses">The number of licenses.</param>
    Friend Sub New(keyType As KeyType,
                   serverType As ServerType,
                   oemManufacturerType As OEMManufacturerType,
                   serialNumber As Integer,
                   numberOfLicenses As UInt16)
        Trace = New Tracing.Trace(Tracing.TraceFacilities.LicensingTraceFacility,
                                  Tracing.TraceSwitches.LicensingTraceSwitch,
                                  AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly()))

        Me.KeyVersion = _CurrentKeyVersion
        _serverType = serverType
        DateApplied = DateTime.MinValue

        _keyType = keyType
        _OEMManufacturerType = oemManufacturerType
        Me.SerialNumber = serialNumber
        Me.NumberOfLicenses = numberOfLicenses
    End Sub

    ''' <summary>
    ''' Gets the key encoded as bytes.
    ''' </summary>
    Public Function GetKeyEncodedAsBytes() As Byte()

        ' Returns Nothing instead of throwing when writing fails, so callers must test the
        ' result.
        Try
            Dim stream As New MemoryStream()

            ' The cast turns the argument into an expression, so the ByRef parameter gets a
            ' temporary. A stream reassigned inside WriteProperties would not reach this
            ' variable.
            WriteProperties(CType(stream, Stream))

            ' ToArray returns the whole buffer, whatever the stream position.
            Return stream.ToArray()
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the member variables from the stream.
    ''' </summary>
    ''' <param name="stream">The stream.</param>
    Protected Overridable Sub ReadProperties(ByRef stream As Stream)
        ' Little-endian layout: byte 0 version; byte 1 key type and server type as half bytes;
        ' bytes 2-5 serial number; bytes 6-7 license count; byte 8 OEM type. Derived reads
        ' continue after byte 8.
        Try
            Dim rdr As New BinaryReader(stream)
            Me.KeyVersion = rdr.ReadByte()

            Dim keyByte As Byte = 0
            Dim subKeyByte As Byte = 0

            ByteUtilities.ByteToHalfBytes(rdr.ReadByte(), keyByte, subKeyByte)
            _keyType = CType(keyByte, KeyType)
            ' Half-byte fields limit the key type and the server type to 0-15 each.
            _serverType = CType(subKeyByte, ServerType)

            Me.SerialNumber = rdr.ReadInt32
            Me.NumberOfLicenses = rdr.ReadUInt16()
            _OEMManufacturerType = CType(rdr.ReadByte(), OEMManufacturerType)
        Catch ex As Exception
            ' Every read error, such as a stream shorter than nine bytes, becomes
            ' NoValidMyCCKeyException.
            Trace.Error(ex)
            Throw New NoValidMyCCKeyException("Can not read key. Some property is not valid.")
        End Try
    End Sub

    ''' <summary>
    ''' Reset the member to its initial values.
    ''' </summary>
    Public Overridable Sub Reset()
        ' Only the activation flag is reset here. Serial number, license code and dates keep
        ' their values.
        Me.IsActivated = False
    End Sub

    Public Overrides Function ToString() As String
        Dim keyName As String = Nothing
        Try
            ' MyBase.ToString is the full runtime type name, so this keeps only the class
            ' name, e.g. FeatureSUSKey.
            keyName = MyBase.ToString.Split("."c).Last

            ' Example: "FeatureLicenseKey 42 SERVER_Key 5 (ToBeActivated HasExpired) code
            ' date". A " Deleted" suffix follows the date directly.
            Return [String].Format("{0} {1} {2} {3} ({4}{5}) {6} {7}{8}",
                                   keyName,
                                   SerialNumber,
                                   GetTypeString(),
                                   NumberOfLicenses,
                                   GetStateString(),
                                   GetExpiredString(),
                                   LicenseCode,
                                   DateApplied,
                                   GetDeletedString())
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return "Key"
    End Function

    Protected Overridable Function GetStateString() As String
        Return If(IsActivated, "Activated", "ToBeActivated")
    End Function

    Protected MustOverride Function GetTypeString() As String

    ''' <summary>
    ''' Gets a value indicating whether this key is an evaluation key.
    ''' </summary>
    Public MustOverride Function IsEvaluationKey() As Boolean

    Private Function GetExpiredString() As String
        Return If(HasNotExpired(), String.Empty, " HasExpired")
    End Function

    Private Function GetDeletedString() As String
        Return If(IsDeleted, " Deleted", String.Empty)
    End Function

    Public Shared Function GetKeyVersion(b As Byte()) As Byte
        Try
            ' Empty or null input yields 0, which is below _MinimumKeyVersion and so never a
            ' valid version.
            Using stream As New MemoryStream(b)
                Using rdr As New BinaryReader(stream)
                    Return rdr.ReadByte()
                End Using
            End Using
        Catch
        End Try

        Return 0
    End Function

    Public Shared Function GetKeyType(b As Byte()) As KeyType
        Dim foundKeyType As KeyType

        Try
            Dim rdr As New BinaryReader(New MemoryStream(b))
            ' Byte 1 holds the key type in its high half byte.
            rdr.BaseStream.Position = 1
            foundKeyType = CType(ByteUtilities.GetHighHalfByte(rdr.ReadByte()), KeyType)
        Catch
            ' Null or too-short input falls back to FeatureLicense. CreateNew still tries that
            ' type, and then fails in its reader.
            Return KeyType.FeatureLicense
        End Try

        ' The value is not checked against the KeyType range here.
        Return foundKeyType
    End Function

    Public Function HasNotExpired() As Boolean
        ' Inclusive: a key is still valid at the exact ValidTill instant.
        Return ValidTill >= ServerTime.Now
    End Function

    ''' <summary>
    ''' The date when the key is no longer valid.
    ''' </summary>
    ''' <value>The valid date.</value>
    Public MustOverride ReadOnly Property ValidTill As DateTime


    ''' <summary>
    ''' Gets a value indicating whether this key is server key.
    ''' </summary>
    ''' <value><c>true</c> if this key is server key; otherwise, <c>false</c>.</value>
    Public Overridable ReadOnly Property IsServerKey As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overridable Sub CheckIfKeyIsMyCCKey()
        ' Both version bounds are 3, so only version 3 keys pass. Raising _CurrentKeyVersion
        ' alone keeps older keys valid, while raising _MinimumKeyVersion rejects them.
        ' ServerType must be Default or Server, and a negative serial number fails.
        If (KeyVersion < _MinimumKeyVersion OrElse
            KeyVersion > _CurrentKeyVersion OrElse
            KeyType < KeyTypeExtensions.GetMinValue(KeyType) OrElse
            KeyType > KeyTypeExtensions.GetMaxValue(KeyType) OrElse
            (ServerType <> ServerType.Default AndAlso
            ServerType <> ServerType.Server) OrElse
            OEMManufacturerType < OEMManufacturerTypeExtension.GetMinValue(OEMManufacturerType) OrElse
            OEMManufacturerType > OEMManufacturerTypeExtension.GetMaxValue(OEMManufacturerType) OrElse
            SerialNumber < 0) Then

            Throw New NoValidMyCCKeyException("The key is not a valid myCC key.")
        End If
    End Sub

    Public Shared Function CreateNew(b As Byte()) As Key
        Try
            ' Returns Nothing for an unreadable array, a key that fails its checks, or a key
            ' type outside these four. Callers must test for Nothing.
            Select Case GetKeyType(b)
                Case KeyType.FeatureLicense
                    Return New FeatureLicenseKey(b)

                Case KeyType.FeatureSUS
                    Return New FeatureSUSKey(b)

                Case KeyType.PackageLicense
                    Return New PackageLicenseKey(b)

                Case KeyType.PackageSUS
                    Return New PackageSUSKey(b)
            End Select
        Catch
        End Try

        Return Nothing
    End Function


    ''' <summary>
    ''' Tags are the wire numbers, so changing one breaks exchanged data. Tags 51 and 52 are
    ''' taken by the ProtoInclude entries, so base members must avoid them.
    ''' </summary>
    <ProtoMember(2)>
    Private _keyType As KeyType
    <ProtoMember(3)>
    Private _serverType As ServerType
    <ProtoMember(4)>
    Private _OEMManufacturerType As OEMManufacturerType

    ''' <summary>
    ''' Gets or sets the key version.
    ''' </summary>
    ''' <value>The version.</value>
    <ProtoMember(1)>
    Public Property KeyVersion As Byte

    ''' <summary>
    ''' Gets the type of the key.
    ''' </summary>
    ''' <value>The type of the key.</value>
    Public ReadOnly Property KeyType As KeyType
        Get
            Return _keyType
        End Get
    End Property

    ''' <summary>
    ''' Gets the type of the server which provides the key.
    ''' </summary>
    ''' <value>The type of the server.</value>
    Public ReadOnly Property [ServerType] As ServerType
        Get
            Return _serverType
        End Get
    End Property

    ''' <summary>
    ''' The OEM manufacturer for which the key is generated.
    ''' </summary>
    ''' <value>The OEM manufacturer.</value>
    Public ReadOnly Property OEMManufacturerType As OEMManufacturerType
        Get
            Return _OEMManufacturerType
        End Get
    End Property

    <ProtoMember(5)>
    Public Property SerialNumber As Integer

    <ProtoMember(6)>
    Public Property NumberOfLicenses As UInt16

    <ProtoMember(27)>
    Public Property LicenseCode As String

    <ProtoMember(28)>
    Public Property DateApplied As DateTime

    <ProtoMember(29)>
    Public Property IsActivated As Boolean

    <ProtoMember(30)>
    Public Property IsDeleted As Boolean

    Private _numberOfBookedSUSDays As Integer

    <ProtoMember(31)>
    Public Property NumberOfBookedSUSDays As Integer
        Get
            Return _numberOfBookedSUSDays
        End Get
        Set(ByVal value As Integer)
            ' Negative values, including those set during protobuf deserialization, are
            ' clamped to 0 instead of rejected.
            If (value < 0) Then
                Trace.Info("Value < 0. Set NumberOfBookedSUSDays to 0")
                _numberOfBookedSUSDays = 0
            Else
                _numberOfBookedSUSDays = value
            End If
        End Set
    End Property

    <ProtoMember(32)>
    Public Property IsDisabled As Boolean

    <ProtoAfterDeserialization()>
    Public Sub AfterDeserialization()
        ' Runs the most derived check once protobuf has filled the fields. A deserialized key
        ' with out-of-range values therefore throws instead of being returned.
        CheckIfKeyIsMyCCKey()
    End Sub

    ' TIP: During serialization, the protocontract order of derived classes must(!) not be smaller than 200,
    ' since there should be no conflict between the serialization order of the base class and the derived class
    ' or else an invalid stream error is thrown.

End Class
