' Groups license and subscription (SUS) keys by feature type and by package type into per-type
' sub-aggregators, and then answers licensing questions by combining their results. Callers add
' keys through the Add methods, which drop any key whose server type differs from the one fixed at
' construction. They then call AggregateKeys, which rebuilds the license totals that
' GetLicenseQuantities and HasServerKeyLicense read. Most public methods catch exceptions, trace
' them and return a fallback: False, Nothing, an empty array or Date.MinValue. The server type,
' version, release date and both dictionaries are protobuf members.
Option Strict On
Option Explicit On

Imports System.Reflection

<ProtoBuf.ProtoContract>
Public Class KeyAggregator
#Region "Trace"
    Private ReadOnly Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.LicensingTraceFacility, wellevex.Tracing.TraceSwitches.LicensingTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly))
#End Region

#Region "private fields"
    ''' <summary>
    ''' Passed to every sub-aggregator this class creates, so they all share it.
    ''' UpdateVersionActivationState and UpdateSusState write their results into it.
    ''' </summary>
    Private ReadOnly _licensingState As ILicensingState
    ''' <summary>
    ''' Holds the totals from the last AggregateKeys call. Adding keys does not update it.
    ''' </summary>
    Private _licenseQuantities As New LicenseQuantities
#End Region

#Region "public properties"
    Friend ReadOnly Property LicensingState As ILicensingState
        Get
            Return Me._licensingState
        End Get
    End Property

    ''' <summary>
    ''' Values of a ConcurrentDictionary is a snapshot taken at the call, so aggregators added later
    ''' do not appear in a sequence already handed out.
    ''' </summary>
    Public ReadOnly Property FeatureKeyAggregators As IEnumerable(Of FeatureKeyAggregator)
        Get
            Return Me._featureKeyAggregators.Values.AsEnumerable
        End Get
    End Property

    Public ReadOnly Property PackageKeyAggregators As IEnumerable(Of PackageKeyAggregator)
        Get
            Return Me._packageKeyAggregators.Values.AsEnumerable
        End Get
    End Property

#End Region

#Region "constructors"

    ''' <summary>
    ''' Parameterless constructor with no checks. ServerType, CurrentVersion, ReleaseDate and the
    ''' dictionaries are protobuf members; _licensingState and PackageContentManager are not.
    ''' </summary>
    Private Sub New()

    End Sub

    ''' <summary>
    ''' Requires a non-null licensing state whose server type is Workstation or Server, and a
    ''' non-null package content manager. All checks run before any field is set. ServerType is
    ''' copied once, so later changes to the state's server type do not change which keys are
    ''' accepted.
    ''' </summary>
    Sub New(currentVersion As Byte, releaseDate As Date, licensingState As ILicensingState, packageContentManager As PackageContentManager)
        If licensingState Is Nothing Then
            Throw New ArgumentNullException("licensingState")
        End If

        ' This check reads licensingState.ServerType, so the null check above must come first.
        If licensingState.ServerType <> wellevex.LicensingFramework.ServerType.Workstation AndAlso licensingState.ServerType <> wellevex.LicensingFramework.ServerType.Server Then
            Throw New ArgumentOutOfRangeException("ServerType")
        End If

        If packageContentManager Is Nothing Then
            Throw New ArgumentNullException("packageContentManager")
        End If

        Me.CurrentVersion = currentVersion
        Me.ReleaseDate = releaseDate
        Me._licensingState = licensingState
        Me.PackageContentManager = packageContentManager

        Me.ServerType = licensingState.ServerType
    End Sub

#End Region

#Region "public methods"

#Region "add methods"
    ''' <summary>
    ''' Routes each key to the aggregator for its feature type and creates that aggregator on first
    ''' use. Because the Try wraps the whole loop, an exception stops processing, and keys added
    ''' before the failing one stay added.
    ''' </summary>
    Friend Sub AddFeatureLicenseKeys(keys As IEnumerable(Of FeatureLicenseKey))
        Try
            If keys IsNot Nothing Then
                For Each k In keys
                    If k.ServerType = Me.ServerType Then
                        GetFeatureKeyAggregator(k.FeatureType).Add(k)
                    Else
                        Trace.Error("Can NOT add feature license key with server type ", k.ServerType, " NOT matching aggregator server type ", Me.ServerType)
                    End If
                Next
            Else
                Trace.Error("AddFeatureLicenseKeys: Keys is nothing")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' SUS keys for a feature go into the same FeatureKeyAggregator as that feature's license keys,
    ''' so one aggregator holds both kinds.
    ''' </summary>
    Friend Sub AddFeatureSUSKeys(keys As IEnumerable(Of FeatureSUSKey))
        Try
            If keys IsNot Nothing Then
                For Each k In keys
                    If k.ServerType = Me.ServerType Then
                        GetFeatureKeyAggregator(k.FeatureType).Add(k)
                    Else
                        Trace.Error("Can NOT add feature SUS key with server type ", k.ServerType, " NOT matching aggregator server type ", Me.ServerType)
                    End If
                Next
            Else
                Trace.Error("AddFeatureSUSKeys: Keys is nothing")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This public lookup also creates an entry. Asking for a feature type that has no keys adds an
    ''' empty aggregator, which then takes part in AggregateKeys, HasSus and the expiry lists.
    ''' </summary>
    Public Function GetFeatureKeyAggregator(featureType As FeatureType) As FeatureKeyAggregator
        Try
            ' GetOrAdd may run the factory more than once when calls race, but the dictionary
            ' stores and returns only one instance per type.
            Return Me._featureKeyAggregators.GetOrAdd(featureType, Function(feature As FeatureType)
                                                                       Return New FeatureKeyAggregator(feature, Me.CurrentVersion, Me.ReleaseDate, Me._licensingState)
                                                                   End Function)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Works like the feature variant but is keyed by package type. Mismatched server types are
    ''' traced and skipped.
    ''' </summary>
    Friend Sub AddPackageLicenseKeys(keys As IEnumerable(Of PackageLicenseKey))
        Try
            If keys IsNot Nothing Then
                For Each k In keys
                    If k.ServerType = Me.ServerType Then
                        GetPackageKeyAggregator(k.PackageType).Add(k)
                    Else
                        Trace.Error("Can NOT add feature package license key with server type ", k.ServerType, " NOT matching aggregator server type ", Me.ServerType)
                    End If
                Next
            Else
                Trace.Error("AddPackageLicenseKeys: Keys is nothing")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Package SUS keys share the PackageKeyAggregator of their package type with that type's
    ''' license keys.
    ''' </summary>
    Friend Sub AddPackageSUSKeys(keys As IEnumerable(Of PackageSUSKey))
        Try
            If keys IsNot Nothing Then
                For Each k In keys
                    If k.ServerType = Me.ServerType Then
                        GetPackageKeyAggregator(k.PackageType).Add(k)
                    Else
                        Trace.Error("Can NOT add feature package SUS key with server type ", k.ServerType, " NOT matching aggregator server type ", Me.ServerType)
                    End If
                Next
            Else
                Trace.Error("AddPackageSUSKeys: Keys is nothing")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates package aggregators on demand. Unlike feature aggregators, these also receive the
    ''' PackageContentManager.
    ''' </summary>
    Public Function GetPackageKeyAggregator(packageType As PackageType) As PackageKeyAggregator
        Try
            Return Me._packageKeyAggregators.GetOrAdd(packageType, Function(package As PackageType)
                                                                       Return New PackageKeyAggregator(package, Me.CurrentVersion, Me.ReleaseDate, Me._licensingState, Me.PackageContentManager)
                                                                   End Function)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function
#End Region

#Region "aggregation methods"

    ''' <summary>
    ''' Feature aggregators each add one count for their own type. Package aggregators add counts
    ''' per feature type. For example, if feature X has 2 licenses and a package grants X 3, the
    ''' total for X is 5.
    ''' </summary>
    Friend Sub AggregateKeys()
        ' The totals are replaced with a new object rather than cleared, so a reference returned
        ' earlier by GetLicenseQuantities keeps the old totals.
        Me._licenseQuantities = New LicenseQuantities

        For Each aggregator In Me._featureKeyAggregators.Values
            Me.IncreaseNumberOfFeatureLicenses(aggregator.FeatureType, aggregator.GetNumberOfLicenses())
        Next

        For Each aggregator In Me._packageKeyAggregators.Values
            For Each e In aggregator.GetNumberOfLicenses()
                Me.IncreaseNumberOfFeatureLicenses(e.Key, e.Value)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Zero or negative increases are ignored. For example, contributions of 0 and 4 for a feature
    ''' leave its total at 4, and contributions of only 0 never set that feature at all.
    ''' </summary>
    Private Sub IncreaseNumberOfFeatureLicenses(featureType As FeatureType, licenseIncrease As Integer)
        If licenseIncrease > 0 Then
            Dim numberOfLicenses = Me._licenseQuantities.GetNumberOfLicenses(featureType)
            Me._licenseQuantities.SetNumberOfLicenses(featureType, numberOfLicenses + licenseIncrease)
        End If
    End Sub

    ''' <summary>
    ''' Returns the stored object itself, not a copy.
    ''' </summary>
    Friend Function GetLicenseQuantities() As LicenseQuantities
        Return Me._licenseQuantities
    End Function
#End Region

#Region "getter methods"
    ''' <summary>
    ''' The getters use TryGetValue, so unlike GetFeatureKeyAggregator they never create an entry.
    ''' An unknown type returns an empty array.
    ''' </summary>
    Public Function GetFeatureLicenseKeys(featureType As FeatureType) As IEnumerable(Of FeatureLicenseKey)
        Try
            Dim aggregator As FeatureKeyAggregator = Nothing
            If Me._featureKeyAggregators.TryGetValue(featureType, aggregator) Then
                Return aggregator.FeatureLicenseKeys
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return New FeatureLicenseKey() {}
    End Function

    Public Function GetFeatureSUSKeys(featureType As FeatureType) As IEnumerable(Of FeatureSUSKey)
        Try
            Dim aggregator As FeatureKeyAggregator = Nothing
            If Me._featureKeyAggregators.TryGetValue(featureType, aggregator) Then
                Return aggregator.FeatureSusKeys
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return New FeatureSUSKey() {}
    End Function

    Public Function GetPackageLicenseKeys(packageType As PackageType) As IEnumerable(Of PackageLicenseKey)
        Try
            Dim aggregator As PackageKeyAggregator = Nothing
            If Me._packageKeyAggregators.TryGetValue(packageType, aggregator) Then
                Return aggregator.PackageLicenseKeys
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return New PackageLicenseKey() {}
    End Function

    Public Function GetPackageSUSKeys(packageType As PackageType) As IEnumerable(Of PackageSUSKey)
        Try
            Dim aggregator As PackageKeyAggregator = Nothing
            If Me._packageKeyAggregators.TryGetValue(packageType, aggregator) Then
                Return aggregator.PackageSusKeys
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return New PackageSUSKey() {}
    End Function
#End Region

#Region "version activation"
    ''' <summary>
    ''' Only ever moves the state to not valid; nothing here marks it valid again.
    ''' </summary>
    Friend Sub UpdateVersionActivationState()
        Try
            If Me.KeyRequiresVersionActivation() Then
                _licensingState.VersionActivationState.SetToNotValid()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' True if any feature or package aggregator needs activation. With no aggregators this is
    ''' False, and after an exception Return Nothing also gives False.
    ''' </summary>
    Public Function KeyRequiresActivation() As Boolean
        Try
            Return Me.FeatureKeyAggregators.Any(Function(keyAggregator) keyAggregator.KeyRequiresActivation) OrElse Me.PackageKeyAggregators.Any(Function(keyAggregator) keyAggregator.KeyRequiresActivation)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    Public Function KeyRequiresVersionActivation() As Boolean
        Try
            Return Me.FeatureKeyAggregators.Any(Function(keyAggregator) keyAggregator.KeyRequiresVersionActivation) OrElse Me.PackageKeyAggregators.Any(Function(keyAggregator) keyAggregator.KeyRequiresVersionActivation)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function
#End Region

#Region "subscription update service"
    ''' <summary>
    ''' Marks the shared SUS state not valid when HasSus is False, including when HasSus failed and
    ''' fell back to False.
    ''' </summary>
    Friend Sub UpdateSusState()
        Try
            If Not Me.HasSus Then
                _licensingState.SUSState.SetToNotValid()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#Region "has Sus"
    ''' <summary>
    ''' True when any aggregator reports at least one evaluation license.
    ''' </summary>
    Public Function EvaluationLicensesAreInUse() As Boolean
        Try
            Return Me.FeatureKeyAggregators.Any(Function(keyAggregator) keyAggregator.NumberOfEvaluationLicenses > 0) OrElse Me.PackageKeyAggregators.Any(Function(keyAggregator) keyAggregator.NumberOfEvaluationLicenses() > 0)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' False when there are no aggregators at all. Otherwise True only when no aggregator has a
    ''' license that requires SUS.
    ''' </summary>
    Public Function OnlyEvaluationLicensesAreInUse() As Boolean
        Try
            If Me.FeatureKeyAggregators.Any OrElse Me.PackageKeyAggregators.Any Then
                'There is at least one key or there can be more than one license available.

                Return Not Me.FeatureKeyAggregators.Any(Function(entry As FeatureKeyAggregator) entry.NumberOfLicensesWhichRequireSUS > 0) AndAlso
                        Not Me.PackageKeyAggregators.Any(Function(entry As PackageKeyAggregator) entry.NumberOfLicensesWhichRequireSUS > 0)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' True only if every aggregator has SUS. With no aggregators at all, Not Any(...) is vacuously
    ''' True.
    ''' </summary>
    Public Function HasSus() As Boolean
        Try
            Return Not Me.FeatureKeyAggregators.Any(Function(keyAggregator) Not keyAggregator.HasSus) AndAlso Not Me.PackageKeyAggregators.Any(Function(keyAggregator) Not keyAggregator.HasSus)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Takes a reference date, so GetLastLicensedVersion can test each release date. An exception
    ''' returns Nothing, which is False for a Boolean.
    ''' </summary>
    Friend Function HasSus(referenceDate As Date) As Boolean
        Try
            Return Not Me.FeatureKeyAggregators.Any(Function(keyAggregator) Not keyAggregator.HasSus(referenceDate)) AndAlso
                    Not Me.PackageKeyAggregators.Any(Function(keyAggregator) Not keyAggregator.HasSus(referenceDate))
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function
#End Region

    ''' <summary>
    ''' Months are days divided by 30 and rounded down. For example, 75 days gives 2.5, which
    ''' becomes 2, and -10 days gives -1. ToList forces evaluation inside the Try, so errors are
    ''' caught here and not by the caller.
    ''' </summary>
    Public Function GetNumberOfMonthsTillSusExpirationForFeatures(referenceDate As Date) As IEnumerable(Of KeyValuePair(Of FeatureType, Integer))
        Try
            Return (From entry In Me.FeatureKeyAggregators Select New KeyValuePair(Of FeatureType, Integer)(entry.FeatureType, CInt(Math.Floor(entry.GetNumberOfDaysTillSusExpiration(referenceDate) / 30)))).ToList
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return New KeyValuePair(Of FeatureType, Integer)() {}
    End Function

    ''' <summary>
    ''' Returns one entry per feature aggregator with the raw day count, including aggregators
    ''' created only by lookups.
    ''' </summary>
    Public Function GetNumberOfDaysTillSusExpirationForFeatures(referenceDate As Date) As IEnumerable(Of KeyValuePair(Of FeatureType, Integer))
        Try
            Return (From entry In Me.FeatureKeyAggregators Select New KeyValuePair(Of FeatureType, Integer)(entry.FeatureType, entry.GetNumberOfDaysTillSusExpiration(referenceDate))).ToList
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return New KeyValuePair(Of FeatureType, Integer)() {}
    End Function

    ''' <summary>
    ''' Uses the same divide-by-30 rounding down as the feature variant, applied per package type.
    ''' </summary>
    Public Function GetNumberOfMonthsTillSusExpirationForPackages(referenceDate As Date) As IEnumerable(Of KeyValuePair(Of PackageType, Integer))
        Try
            Return (From entry In Me.PackageKeyAggregators Select New KeyValuePair(Of PackageType, Integer)(entry.PackageType, CInt(Math.Floor(entry.GetNumberOfDaysTillSusExpiration(referenceDate) / 30)))).ToList
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return New KeyValuePair(Of PackageType, Integer)() {}
    End Function

    Public Function GetNumberOfDaysTillSusExpirationForPackages(referenceDate As Date) As IEnumerable(Of KeyValuePair(Of PackageType, Integer))
        Try
            Return (From entry In Me.PackageKeyAggregators Select New KeyValuePair(Of PackageType, Integer)(entry.PackageType, entry.GetNumberOfDaysTillSusExpiration(referenceDate))).ToList
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return New KeyValuePair(Of PackageType, Integer)() {}
    End Function

    ''' <summary>
    ''' A Date set to Nothing is Date.MinValue (0 ticks), so a missing side never wins the
    ''' comparison. With no aggregators at all, the result is Date.MinValue.
    ''' </summary>
    Public Function GetMaximumDateApplied() As Date
        Dim maxDateFeature As Date = Nothing
        Dim maxDatePackage As Date = Nothing
        Try
            If Me.FeatureKeyAggregators IsNot Nothing AndAlso Me.FeatureKeyAggregators.Count > 0 Then
                maxDateFeature = Me.FeatureKeyAggregators.Select(Function(aggregator As FeatureKeyAggregator) aggregator.GetMaxDateApplied()).Max()
            End If
            If Me.PackageKeyAggregators IsNot Nothing AndAlso Me.PackageKeyAggregators.Count > 0 Then
                maxDatePackage = Me.PackageKeyAggregators.Select(Function(aggregator As PackageKeyAggregator) aggregator.GetMaxDateApplied()).Max()
            End If
            ' Compares ticks, so both values are treated alike whatever their Kind. The result is
            ' created with an unspecified Kind.
            Return New Date(Math.Max(maxDateFeature.Ticks, maxDatePackage.Ticks))
        Catch ex As Exception
            Trace.Error(ex)
            Return Date.MinValue
        End Try
    End Function

    ''' <summary>
    ''' Releases are checked in the given order, and the first acceptable one wins, so the order of
    ''' the list decides the result. A release qualifies if SUS covers its date, or if its date is
    ''' within warranty and the system is activated for version 0 or for that release's major
    ''' version. For example, if the system is activated for 3, a release 4.1 inside warranty
    ''' qualifies only through SUS. Returns Nothing if none qualifies.
    ''' </summary>
    Public Function GetLastLicensedVersion(releaseInformation As ReleaseInformation) As Version
        Try
            For Each release In releaseInformation.Releases
                With release
                    'return first release which is available
                    If HasSus(.Date) OrElse (Me.LicensingState.IsInWarranty(.Date) AndAlso (Me.LicensingState.SystemActivatedForVersion = 0 OrElse Me.LicensingState.SystemActivatedForVersion = release.Version.Major)) Then
                        Return .Version
                    End If
                End With
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the totals from the last AggregateKeys call, so keys added after that call are not
    ''' counted.
    ''' </summary>
    Public Function HasServerKeyLicense() As Boolean
        Try
            Return _licenseQuantities.GetNumberOfLicenses(FeatureType.SERVER_Key) > 0
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
#End Region

#End Region

#Region "private fields"

    ''' <summary>
    ''' The protobuf tag numbers identify fields in serialized data. Changing or reusing them makes
    ''' existing serialized data read into the wrong fields.
    ''' </summary>
    <ProtoBuf.ProtoMember(1)>
    Public ReadOnly ServerType As wellevex.LicensingFramework.ServerType

    <ProtoBuf.ProtoMember(2)>
    Public ReadOnly CurrentVersion As Byte

    <ProtoBuf.ProtoMember(3)>
    Public ReadOnly ReleaseDate As Date

    ''' <summary>
    ''' A concurrent dictionary lets GetOrAdd and TryGetValue be called from several threads without
    ''' extra locking.
    ''' </summary>
    <ProtoBuf.ProtoMember(4)>
    Private ReadOnly _featureKeyAggregators As New System.Collections.Concurrent.ConcurrentDictionary(Of FeatureType, FeatureKeyAggregator)

    <ProtoBuf.ProtoMember(5)>
    Private ReadOnly _packageKeyAggregators As New System.Collections.Concurrent.ConcurrentDictionary(Of PackageType, PackageKeyAggregator)

    ''' <summary>
    ''' Not a protobuf member. It is used only when a PackageKeyAggregator is created.
    ''' </summary>
    Public ReadOnly PackageContentManager As PackageContentManager
#End Region

End Class
