' Holds the state of one activation key as a Protocol Buffers contract: serial number, customer,
' hardware identifiers, mode, per-feature and per-package license and SUS key states, expiry and
' repair flags. Each property is bound to a fixed ProtoMember tag, so serialized keys stay
' readable only while those tags keep their numbers. The collection properties start as empty
' thread-safe containers, so callers can add to them at once. HardwareIdentifiersMatch checks a
' presented hardware set against the stored one, and ToString gives a label for logs; both trap
' exceptions, trace them and return a fallback.
Option Strict On

Imports System.Collections.Concurrent
Imports VellaTo
Imports ProtoBuf

<ProtoContract()>
Public Class ActivationKey
	''' <summary>
	''' Each instance has its own tracer on the licensing facility and switch, tagged with the
	''' running assembly's version; both methods below report caught exceptions through it.
	''' </summary>
	Private Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.LicensingTraceFacility, wellevex.Tracing.TraceSwitches.LicensingTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))


#Region "Properties"
	<ProtoMember(1)>
	Public Property SerialNumber() As Integer

	<ProtoMember(2)>
	Public Property CreationDate() As DateTime

	<ProtoMember(3)>
	Public Property Customer() As Customer

	<ProtoMember(4)>
	Public Property HardwareIdentifiers() As HardwareIdentifiers

	<ProtoMember(5)>
	Public Property RequiredEqualHardwareIdentifiers() As Integer

	<ProtoMember(6)>
	Public Property Mode() As Mode

	<ProtoMember(7)>
	Public Property SystemActivatedForVersion() As Byte

	<ProtoMember(8)>
	Public Property ResetVersionActivationState() As Boolean

	<ProtoMember(9)>
	Public Property ResetSUSState() As Boolean

	<ProtoMember(10)>
	Public Property SystemIdentifier() As SystemIdentifier

	<ProtoMember(11)>
	Public Property RepairInvalidSystemTime() As Boolean

	<ProtoMember(15)>
	Public Property ActivatedKeys() As New ThreadsafeHashSet(Of Integer)

	<ProtoMember(20)>
	Public Property FeatureLicenseKeyStates() As New ConcurrentDictionary(Of Integer, LicenseKeyState)

	<ProtoMember(21)>
	Public Property PackageLicenseKeyStates() As New ConcurrentDictionary(Of Integer, LicenseKeyState)

	<ProtoMember(22)>
	Public Property FeatureSUSKeyStates() As New ConcurrentDictionary(Of Integer, KeyState)

	<ProtoMember(23)>
	Public Property PackageSUSKeyStates() As New ConcurrentDictionary(Of Integer, KeyState)

	''' <summary>
	''' Assigning Nothing to a Date gives DateTime.MinValue, Date's default value.
	''' </summary>
	<ProtoMember(24)>
	Public Property ActivationExpiresAtDate() As Date = Nothing

	<ProtoMember(25)>
	Public Property SystemIsDisabled() As Boolean

	<ProtoMember(26)>
	Public Property LicensingWebserviceHostName() As String

	<ProtoMember(27)>
	Public Property ServerType() As ServerType

	<ProtoMember(28)>
	Public Property WarrantyPeriodStart() As DateTime

	<ProtoMember(29)>
	Public Property RepairDatabase() As Boolean

#End Region


	Public Function HardwareIdentifiersMatch(hardwareIdentifiers As HardwareIdentifiers) As Boolean
		Try
			' A null on either side gives False without calling Equals, which receives
			' RequiredEqualHardwareIdentifiers as the number of identifiers that must agree.
			Return ((Me.HardwareIdentifiers IsNot Nothing) AndAlso (hardwareIdentifiers IsNot Nothing) AndAlso
					Me.HardwareIdentifiers.Equals(hardwareIdentifiers, RequiredEqualHardwareIdentifiers))
		Catch ex As Exception
			Trace.Error(ex)

		End Try
		' Reached only when the comparison threw.
		Return False
	End Function

	Public Overrides Function ToString() As String
		Try
			Return String.Format("ActivationKey ({0})", SerialNumber)
		Catch ex As Exception
			Trace.Error(ex)
		End Try
		Return "ActivationKey"
	End Function

End Class
