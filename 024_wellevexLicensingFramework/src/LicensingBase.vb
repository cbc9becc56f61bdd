Imports wellevex.Versioning
Imports wellevex.Tracing

Imports ProtoBuf

	''' <summary>
	''' This class represents all shared properties between all licensing objects.
	''' </summary>
<ProtoContract>
Public Class LicensingBase

	''' <summary>
	''' Enthält die Anzahl der Tage, die die Bausteine des Systems nach dem Auslieferung an den Kunden
	''' (=Auslieferungsdatum) technisch unterstützt werden.
	''' </summary>
	''' <remarks></remarks>
	Public Const WarrantyPeriodDurationDays As Integer = 180

	''' <summary>
	''' Enthält das Trace-Objekt dieses Modules.
	''' </summary>
	''' <remarks></remarks>
	Public Trace As New Trace(TraceFacilities.LicensingTraceFacility, TraceSwitches.LicensingTraceSwitch, AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly()))

	''' <summary>
	''' Lock this object when you write on ANY state values like licensing states, keys, manager...
	''' </summary>
	''' <remarks></remarks>
	Public LicensingLock As New Object

	''' <summary>
	''' Contains the actual <see cref="LicensingState"></see>.
	''' </summary>
	''' <remarks></remarks>
	<ProtoMember(1)> Public WithEvents LicensingState As LicensingState
	''' <summary>
	''' These fields are set only by the constructor that takes ReleaseInformation. The
	''' parameterless constructor leaves them at their defaults.
	''' </summary>
	<ProtoMember(2)> Public ReadOnly CurrentMajorVersion As Byte 'Enthält die aktuell gültige MajorVersion der myCC
	<ProtoMember(3)> Public ReadOnly ReleaseDate As Date 'Aktuelles Auslieferungsdatum an den Kunden
	<ProtoMember(4)> Friend WithEvents _featureUsageManager As FeatureUsageManager 'Enthält die Verwaltung für die Features
	<ProtoMember(5)> Public Property KeyAggregator As KeyAggregator 'Contains all keys to be evaluated
	<ProtoMember(6)> Public Property PackageContentManager As PackageContentManager 'Determines which package contains which features

	Private _systemIdentifier As SystemIdentifier

	''' <summary>
	''' System identifier of the local operation system.
	''' </summary>
	<ProtoMember(7)> Public Property SystemIdentifier As SystemIdentifier
		Get
			Return _systemIdentifier
		End Get
		Set(value As SystemIdentifier)
			Dim last As SystemIdentifier = Me.SystemIdentifier

			' Only an actual change is stored and traced. The comparison uses the <> operator
			' defined by SystemIdentifier.
			If value <> Me.SystemIdentifier Then
				_systemIdentifier = value

				Trace.Info("System identifier changed ", last, " => ", Me.SystemIdentifier, ".")
			End If
		End Set
	End Property

	''' <summary>
	''' Optional in serialized data. It stays Nothing when absent.
	''' </summary>
	<ProtoMember(8, IsRequired:=False)> Public Property Customer As Customer 'Company of the customer

	''' <summary>
	''' Retrieves the object that handles the current feature usage.
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Friend ReadOnly Property FeatureUsageManager As FeatureUsageManager
		Get
			Return _featureUsageManager
		End Get
	End Property

	''' <summary>
	''' Retrieves the <see cref="Feature"></see> for the given <see cref="FeatureType"></see> <paramref name="featureType"></paramref>.
	''' </summary>
	''' <param name="featureType">The searched FeatureType.</param>
	Default Public ReadOnly Property Feature(featureType As FeatureType) As Feature
		Get
			' Returns Nothing when no FeatureUsageManager is set, for example after the
			' parameterless constructor.
			Return FeatureUsageManager?.Feature(featureType)
		End Get
	End Property

	''' <summary>
	''' Retrieves all <see cref="Feature"></see>s.
	''' </summary>
	Public ReadOnly Property Features As IEnumerable(Of Feature)
		Get
			Return FeatureUsageManager?.Features
		End Get
	End Property

	''' <summary>
	''' Initializes a new instance for seserialization purposes.
	''' </summary>
	Friend Sub New()
	End Sub

	''' <summary>
	''' Initializes a new instance of <see cref="LicensingBase"/>
	''' </summary>
	''' <param name="releaseInformation"></param>
	Protected Sub New(releaseInformation As ReleaseInformation)
		' CByte throws an OverflowException if the major version is outside 0 to 255.
		CurrentMajorVersion = CByte(releaseInformation.GetCurrentMajorVersion())
		ReleaseDate = releaseInformation.GetReleaseDate()

		Trace.Info("Initialized licensing base. Current major myCC version: ", CurrentMajorVersion, ", release date: ", ReleaseDate)
	End Sub
End Class
