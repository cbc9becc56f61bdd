Imports System.Math
Imports wellevex.LicensingFramework.OEMExtensions

''' <summary>
''' Represents a license key object for encrypting and decrypting datasets.
''' </summary>
<ProtoBuf.ProtoContract, ProtoBuf.ProtoInclude(151, GetType(FeatureLicenseKey)), ProtoBuf.ProtoInclude(152, GetType(PackageLicenseKey))> Public MustInherit Class LicenseKey
    Inherits Key

#Region "Declarations"
    ''' <summary>
    ''' The date type of the licence key. 
    ''' </summary>
    <ProtoBuf.ProtoMember(101)> Private _validType As ValidType
    ''' <summary>
    ''' This is a reference to the point of time, when the license type is limited to a specific date. This variable stores the days.
    ''' </summary>
    <ProtoBuf.ProtoMember(102)> Private _validTill As UInt16
    ''' <summary>
    ''' The date type of the licence.  This variable stores the days.
    ''' </summary>
    <ProtoBuf.ProtoMember(103)> Public _DaysValid As UInt16
    ''' <summary>
    ''' Reference date or the validTill variable. (2010, 1, 1)
    ''' </summary>
    Friend Shared ReadOnly _referenceDateValidTill As DateTime = New DateTime(2010, 1, 1)

#End Region

#Region "Properties"

#Region "Valid/DaysValid/ValidTill"
    ''' <summary>
    ''' Gets the date type of this license key.
    ''' </summary>
    Public ReadOnly Property ValidType As ValidType
        Get
            Return _validType
        End Get
    End Property

    ''' <summary>
    ''' Expiry depends on ValidType: ValidTillDate counts _validTill days from
    ''' _referenceDateValidTill, and LimitedDays counts _DaysValid from DateApplied. Unlimited never
    ''' expires once activated, and otherwise allows 30 days from DateApplied.
    ''' </summary>
    Public Overrides ReadOnly Property ValidTill() As DateTime
        Get
            Try
                Select Case Me.ValidType
                Case validType.ValidTillDate
                    Return _referenceDateValidTill.AddDays(_validTill)
                Case validType.LimitedDays
                    Return Me.DateApplied.AddDays(_DaysValid)
                Case validType.Unlimited
                    Return If(Me.IsActivated, DateTime.MaxValue, Me.DateApplied.AddDays(30))
                End Select
            Catch exArgumentOutOfRange As ArgumentOutOfRangeException
                ' AddDays past the DateTime range throws this exception, so the key is treated as
                ' never expiring instead of failing the getter.
                Trace.Error(exArgumentOutOfRange)
                Return DateTime.MaxValue
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            ' Reached after any other exception, or when ValidType is outside the three cases, so
            ' such keys read as already expired.
            Return DateTime.MinValue

        End Get
    End Property
    ''' <summary>
    ''' Stores the date as whole days from _referenceDateValidTill, rounded to the nearest day. For
    ''' example, ten days and 13 hours later is stored as 11.
    ''' </summary>
    Private Sub SetValidTill(ByVal value As DateTime)
        Try
            _validTill = Convert.ToUInt16((value - _referenceDateValidTill).TotalDays)
        Catch ex As Exception
            Trace.Error(ex)
            ' Dates out of UInt16 range are clamped: dates on or before the reference become 0,
            ' and later ones become 65535 days.
            _validTill = If(value <= _referenceDateValidTill, 0, UInt16.MaxValue)
        End Try
        ' Only one of _DaysValid and _validTill is kept nonzero. The DaysValid setter follows the
        ' same rule.
        _DaysValid = 0
        _validType = validType.ValidTillDate
    End Sub

    ''' <summary>
    ''' Gets the days valid of this license key.
    ''' </summary>
    Public Property DaysValid As UInt16
        Get
            ' Reports 0 unless the key is LimitedDays, whatever the field holds.
            Return If(Me.ValidType = validType.LimitedDays, _DaysValid, 0)
        End Get
        Private Set(ByVal value As UInt16)
            _DaysValid = value
            _validTill = 0
            _validType = validType.LimitedDays
        End Set
    End Property


#End Region

    ''' <summary>
    ''' Version of KeyGen that activated the licensed key
    ''' </summary>
    <ProtoBuf.ProtoMember(126)> Public Property ActivatedVersion As Byte
#End Region

#Region "Constructors"
    ''' <summary>
    ''' To be de-serialized only (Serialization)
    ''' </summary>
    Protected Sub New()
    End Sub
    Protected Sub New(ByVal keyType As KeyType)
        MyBase.New(keyType)
    End Sub
    ''' <summary>
    ''' Get a new unlimited license key.
    ''' </summary>
    Friend Sub New(keyType As KeyType, ByVal serverType As ServerType, ByVal oemManufacturerType As OEMManufacturerType, ByVal serialNumber As Integer, ByVal numberOfLicenses As UInt16)
        MyBase.New(keyType, serverType, oemManufacturerType, serialNumber, numberOfLicenses)
        ' Both limit fields stay at 0.
        Me._validType = validType.Unlimited
    End Sub
    ''' <summary>
    ''' Get a new limited to days license key.
    ''' </summary>
    Friend Sub New(keyType As KeyType, ByVal serverType As ServerType, ByVal oemManufacturerType As OEMManufacturerType, ByVal serialNumber As Integer, ByVal numberOfLicenses As UInt16, ByVal daysValid As UInt16)
        MyBase.New(keyType, serverType, oemManufacturerType, serialNumber, numberOfLicenses)
        ' Goes through the property setter so that ValidType becomes LimitedDays.
        Me.DaysValid = daysValid
    End Sub
    ''' <summary>
    ''' Get a new limited to date license key.
    ''' </summary>
    Friend Sub New(keyType As KeyType, ByVal serverType As ServerType, ByVal oemManufacturerType As OEMManufacturerType, ByVal serialNumber As Integer, ByVal numberOfLicenses As UInt16, ByVal validTillDate As DateTime)
        MyBase.New(keyType, serverType, oemManufacturerType, serialNumber, numberOfLicenses)
        Me.SetValidTill(validTillDate)
    End Sub

#End Region

#Region "Methods (Public)"
    ''' <summary>
    ''' This is the number of licenses times the whole days since DateApplied, rounded up. For
    ''' example, 3 licenses at 10.2 days give 3 × 11 = 33.
    ''' </summary>
    Private Function GetTotalNumberOfSUSDaysRequired(ByVal referenceDate As DateTime) As Integer
        If Me.IsEvaluationKey() Then Return 0
        Return Me.NumberOfLicenses * CInt(Ceiling((referenceDate - Me.DateApplied).TotalDays))
    End Function

    ''' <summary>
    ''' Calculates the number of remaining SUS days, depending on the reference date.
    ''' </summary>
    ''' <param name="referenceDate">The date for which the number of remaining SUS days should be calculated.</param>
    Public Function GetAdditionalNumberOfSUSDaysRequired(ByVal referenceDate As DateTime) As Integer
        ' Evaluation keys need no update-service days.
        If Me.IsEvaluationKey() Then Return 0
        ' The same product minus the days already booked, never below 0. For example, 33 required
        ' with 40 booked gives 0.
        Return Max(0, Me.NumberOfLicenses * CInt(Ceiling((referenceDate - Me.DateApplied).TotalDays)) - Me.NumberOfBookedSUSDays)
    End Function

#End Region

#Region "Methods (protected)"

    ''' <summary>
    ''' Constructs the byte array, representing this license key.
    ''' </summary>
    ''' <param name="stream">Reference to the byte data stream.</param>
    Protected Overrides Sub WriteProperties(ByRef stream As IO.Stream)
        Try
            MyBase.WriteProperties(stream)

            ' The writer is not disposed, because disposing a BinaryWriter closes the stream that
            ' subclasses keep writing to after this call.
            Dim writer As New IO.BinaryWriter(stream)

            'add valid type
            writer.Write(CUShort(_validType))

            ' Exactly two UInt16 values always follow the base fields, with 0 as the placeholder
            ' for Unlimited, so subclass fields start at a fixed offset. ReadProperties must
            ' consume them in the same order.
            Select Case Me.ValidType

                Case validType.Unlimited
                    writer.Write(CUShort(0))
                Case validType.LimitedDays
                    writer.Write(_DaysValid)
                Case validType.ValidTillDate
                    writer.Write(_validTill)
            End Select

        Catch ex As Exception
            ' Errors are only traced; the caller receives no exception.
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Constructs this license key by the specified byte array.
    ''' </summary>
    ''' <param name="stream">The byte array.</param>
    ''' <exception cref="NoValidMyCCKeyException">The licence key is invalid.</exception>
    Protected Overrides Sub ReadProperties(ByRef stream As IO.Stream)
        Try
            MyBase.ReadProperties(stream)
            Dim reader As New IO.BinaryReader(stream)

            Me._validType = CType(reader.ReadUInt16(), ValidType)

            ' A type outside these cases reads no second value. CheckIfKeyIsMyCCKey rejects it
            ' afterwards if it is out of range.
            Select Case Me.ValidType
                Case validType.Unlimited

                    ' Consumes the placeholder written for Unlimited so that reading stays aligned
                    ' with WriteProperties.
                    Dim sub15 As UInt16 = reader.ReadUInt16()
                    Me._DaysValid = 0
                    Me._validTill = 0
                Case validType.LimitedDays
                    Me._DaysValid = reader.ReadUInt16()
                    Me._validTill = 0
                Case validType.ValidTillDate
                    Me._DaysValid = 0
                    Me._validTill = reader.ReadUInt16()

            End Select

        Catch ex As Exception
            Trace.Error(ex)
            ' Any read failure, including a stream that ends early, surfaces as this exception.
            Throw New NoValidMyCCKeyException("Can not read license key. Some property is not valid.")
        End Try
    End Sub

    ''' <summary>
    ''' Checks by internal rules if this is a valid license key.
    ''' </summary>
    ''' <exception cref="NoValidMyCCKeyException">The licence key is not a valid license key.</exception>
    Protected Overrides Sub CheckIfKeyIsMyCCKey()
        MyBase.CheckIfKeyIsMyCCKey()

        'check the valid type parameter

        If Me.ValidType < Me.ValidType.GetMinValue() OrElse Me.ValidType > Me.ValidType.GetMaxValue() Then
            Throw New NoValidMyCCKeyException("Check license key. The type of the license key is not valid.")
        End If

    End Sub

    ''' <summary>
    ''' Unlimited keys are never evaluation keys, whether activated or not. This decides the SUS day
    ''' count and the state string.
    ''' </summary>
    Public Overrides Function IsEvaluationKey() As Boolean
        'has the key a limited valitity
        Return Me.ValidType = LicensingFramework.ValidType.ValidTillDate OrElse Me.ValidType = LicensingFramework.ValidType.LimitedDays
    End Function


    ''' <summary>
    ''' Applies the supplied <see cref="LicenseKeyState">license key state</see> to this license key.
    ''' </summary>
    ''' <param name="licenseKeyState">The license key state to be applied.</param>
    Public Sub ApplyKeyState(ByVal licenseKeyState As LicenseKeyState)
        Try

            If licenseKeyState IsNot Nothing Then
                ' State is applied only to the key with the same serial number and license code;
                ' otherwise the key is left unchanged.
                If Me.SerialNumber = licenseKeyState.SerialNumber AndAlso Me.LicenseCode = licenseKeyState.LicenseCode Then
                    ' Copies the same fields that GetKeyState exports, so a state taken from a key
                    ' and applied to its match restores it.
                    Me.DateApplied = licenseKeyState.DateApplied
                    Me.NumberOfBookedSUSDays = licenseKeyState.NumberOfBookedSUSDays
                    Me.IsDisabled = licenseKeyState.IsDisabled
                    Me.ActivatedVersion = licenseKeyState.ActivatedVersion
                Else
                    Trace.Error("Apply license key state serial number and/or license code mismatch.")
                End If

            Else
                Trace.Error("Apply license key state with nothing is not possible.")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gets the state of this license key.
    ''' </summary>
    Public Function GetKeyState() As LicenseKeyState
        ' Keep these fields in step with ApplyKeyState.
        Return New LicenseKeyState() With {.SerialNumber = Me.SerialNumber, .LicenseCode = Me.LicenseCode, .DateApplied = Me.DateApplied, .NumberOfBookedSUSDays = Me.NumberOfBookedSUSDays, .IsDisabled = Me.IsDisabled, .ActivatedVersion = Me.ActivatedVersion}
    End Function

    Protected Overrides Function GetStateString() As String

        If Me.IsEvaluationKey() Then
            Return "Evaluation"
        End If
        Return MyBase.GetStateString()
    End Function
#End Region

End Class
