Imports System.IO

Imports ProtoBuf


''' <summary>
''' The SUS key is issued to prolong the warranty and support.
''' </summary>
<ProtoContract, ProtoInclude(151, GetType(FeatureSUSKey)), ProtoInclude(152, GetType(PackageSUSKey))>
Public MustInherit Class SUSKey
	Inherits Key

	''' <summary>
	''' Contains the minimum number of SUS months.
	''' </summary>
	''' <remarks></remarks>
	Private Const MiniumNumberOfSusMonths As Byte = 1

	''' <summary>
	''' Defaults to the minimum of one month.
	''' </summary>
	<ProtoMember(101)>
	Public Property NumberOfSusMonths As Byte = MiniumNumberOfSusMonths

	''' <summary>
	''' Returns always the maximum date for activated keys, otherwise 30 days after the key was applied.
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides ReadOnly Property ValidTill As DateTime
		Get
			Try
				' A key that is not activated expires 30 days after it was applied. AddDays throws
				' near Date.MaxValue, and that case is treated as never expiring.
				Return If(IsActivated, Date.MaxValue, DateApplied.AddDays(30))
			Catch out_of_range As ArgumentOutOfRangeException
				Trace.Error(out_of_range)
				Return Date.MaxValue
			Catch ex As Exception
				Trace.Error(ex)
			End Try

			' Reached only on other exceptions, which makes the key count as expired.
			Return Date.MinValue
		End Get
	End Property

	Public ReadOnly Property TotalNumberOfSUSDays As Integer
		Get
			' A month counts as 30 days. Example: 2 licences × 3 months × 30 = 180 days.
			Return NumberOfLicenses * NumberOfSusMonths * 30
		End Get
	End Property

	Public ReadOnly Property AvailableNumberOfSUSDays As Integer
		Get
			' Becomes negative if more days are booked than the key provides.
			Return TotalNumberOfSUSDays - NumberOfBookedSUSDays
		End Get
	End Property

	''' <summary>
	''' Initializes a new instance of <see cref="SUSKey"/> (for serialization purposes).
	''' </summary>
	Protected Sub New()
		MyBase.New
	End Sub

	''' <summary>
	''' Initializes a new instance of <see cref="SUSKey"/>.
	''' </summary>
	Protected Sub New(keyType As KeyType)
		MyBase.New(keyType)
	End Sub

	''' <summary>
	''' Initializes a new instance of <see cref="SUSKey"/>.
	''' </summary>
	Friend Sub New(keyType As KeyType, serverType As ServerType, oemManufacturerType As OEMManufacturerType, serialNumber As Integer, numberOfLicenses As UInt16, numberOfSusMonths As Byte)
		MyBase.New(keyType, serverType, oemManufacturerType, serialNumber, numberOfLicenses)

		Me.NumberOfSusMonths = numberOfSusMonths
	End Sub

	''' <summary>
	''' Write all properties of this specific key to stream.
	''' </summary>
	''' <remarks></remarks>
	Protected Overrides Sub WriteProperties(ByRef stream As Stream)
		Try
			MyBase.WriteProperties(stream)

			Dim binaryWriter As New BinaryWriter(stream)

			' The layout after the base properties is one month byte followed by three zero bytes.
			' ReadProperties expects exactly this layout, so both methods must change together.
			binaryWriter.Write(NumberOfSusMonths)

			' New Byte(2) {} has upper bound 2, so it writes three bytes.
			binaryWriter.Write(New Byte(2) {})
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Read all properties from this specific key from the given stream.
	''' </summary>
	''' <param name="stream"></param>
	''' <remarks></remarks>
	Protected Overrides Sub ReadProperties(ByRef stream As Stream)
		Dim keyPartEnumarable As IEnumerable(Of Byte) = Nothing

		Try
			MyBase.ReadProperties(stream)

			Dim binaryReader As New BinaryReader(stream)

			NumberOfSusMonths = binaryReader.ReadByte()

			' ReadBytes returns fewer bytes at the end of the stream. The length check below
			' rejects that case.
			keyPartEnumarable = binaryReader.ReadBytes(3)
		Catch ex As Exception
			Trace.Error(ex)

			' Any read error surfaces as NoValidMyCCKeyException.
			Throw New NoValidMyCCKeyException("Can not read sus key. The number of sus months of the sus key is not valid.")
		End Try

		' The padding must be exactly three bytes, all zero.
		If keyPartEnumarable Is Nothing OrElse keyPartEnumarable.Count <> 3 OrElse keyPartEnumarable.Any(Function(entry)
																											 Return entry <> 0
																										 End Function) Then Throw New NoValidMyCCKeyException("Can not read sus key. The key part is not valid.")
	End Sub

	''' <summary>
	''' Checks whether the <see cref="Key"/> bytes of the given stream are readable and valid.
	''' </summary>
	Protected Overrides Sub CheckIfKeyIsMyCCKey()
		MyBase.CheckIfKeyIsMyCCKey()

		' Rejects zero months.
		If NumberOfSusMonths < MiniumNumberOfSusMonths Then Throw New NoValidMyCCKeyException("Check SUS key. The number of sus months is below the minium.")
	End Sub

	''' <summary>
	''' Returns always false for sus keys.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Function IsEvaluationKey() As Boolean
		Return False
	End Function

	''' <summary>
	''' Applies the <paramref name="keyState"/> to the relevant properties of this sus key.
	''' </summary>
	''' <param name="keyState">The key state.</param>
	Public Sub ApplyKeyState(keyState As KeyState)
		Try
			If keyState IsNot Nothing Then
				' The state is applied only to the key with the same serial number and licence
				' code. Otherwise it is ignored and traced.
				If Me.SerialNumber = keyState.SerialNumber AndAlso Me.LicenseCode = keyState.LicenseCode Then
					Me.DateApplied = keyState.DateApplied

					Me.NumberOfBookedSUSDays = keyState.NumberOfBookedSUSDays

					Me.IsDisabled = keyState.IsDisabled
				Else
					Trace.Error("Apply SUS key state serial number and/or license code mismatch.")
				End If
			Else
				Trace.Error("Apply SUS key state with nothing is not possible.")
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Retrieves a <see cref="KeyState"/> object by reading all relevant properties of the key.
	''' </summary>
	''' <returns></returns>
	Public Function GetKeyState() As KeyState
		' Carries the same five fields that ApplyKeyState restores.
		Return New KeyState With {
			.SerialNumber = Me.SerialNumber,
			.LicenseCode = Me.LicenseCode,
			.DateApplied = Me.DateApplied,
			.NumberOfBookedSUSDays = Me.NumberOfBookedSUSDays,
			.IsDisabled = Me.IsDisabled
		}
	End Function
End Class
