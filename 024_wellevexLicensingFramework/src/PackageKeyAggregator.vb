' Tracks the license keys and SUS keys of one package type on a license or hub server and turns
' them into per-feature license counts, SUS-sufficiency checks and activation flags. License keys
' live in a single PackageLicenseKeyAggregator stored under the constant PackageVersion key. SUS
' keys are stored by serial number, and their usable days are summed into a running total as each
' one is added. The licensing state passed to the constructor decides which SUS days are summed
' and which unlimited licenses are counted.
Imports wellevex.Tracing
Imports wellevex.Versioning
Imports ProtoBuf
Imports System.Collections.Concurrent
Imports System.Reflection

<ProtoContract()> Public Class PackageKeyAggregator
    ''' <summary>
    ''' Dictionary key of the aggregator that the constructor seeds; lookups by this key in
    ''' PackageLicenseKeys and elsewhere throw KeyNotFoundException if the entry is absent.
    ''' </summary>
    Private Const PackageVersion As UShort = 9

    Private ReadOnly Trace As New Trace(TraceFacilities.LicensingTraceFacility, TraceSwitches.LicensingTraceSwitch, AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))
    Private ReadOnly _licensingState As ILicensingState

    <ProtoMember(1)> Public ReadOnly PackageType As PackageType
    <ProtoMember(2)> Public ReadOnly ServerType As ServerType
    <ProtoMember(3)> Public ReadOnly CurrentVersion As Byte
    <ProtoMember(4)> Public ReadOnly ReleaseDate As DateTime
    ''' <summary>
    ''' The constructor adds exactly one entry, under PackageVersion; GetNumberOfLicenses iterates
    ''' every entry present.
    ''' </summary>
    <ProtoMember(5)> Private ReadOnly _packageLicenseKeyAggregators As New ConcurrentDictionary(Of UShort, PackageLicenseKeyAggregator)
    ''' <summary>
    ''' Keyed by SerialNumber, so a second SUS key with the same serial number is rejected by TryAdd
    ''' in Add.
    ''' </summary>
    <ProtoMember(6)> Private ReadOnly _packageSUSKeys As New ConcurrentDictionary(Of Integer, PackageSUSKey)
    ''' <summary>
    ''' Only Add(PackageSUSKey) changes this total, and it only ever increases it.
    ''' </summary>
    <ProtoMember(7)> Private _availableNumberOfSUSDays As Integer


    Friend ReadOnly _packageContentManager As PackageContentManager

    Friend ReadOnly Property PackageLicenseKeys As IEnumerable(Of PackageLicenseKey)
        Get
            ' Not wrapped in Try, so a missing aggregator entry surfaces to the caller instead of
            ' being traced.
            Return _packageLicenseKeyAggregators(PackageVersion).PackageLicenseKeys
        End Get
    End Property
    Friend ReadOnly Property PackageSusKeys As IEnumerable(Of PackageSUSKey)
        Get
            Return _packageSUSKeys.Values
        End Get
    End Property
    Friend ReadOnly Property AvailableNumberOfSUSDays As Integer
        Get
            Return _availableNumberOfSUSDays
        End Get
    End Property

    Public ReadOnly Property NumberOfLicensesWhichRequireSUS As Integer
        Get
            Try
                Return _packageLicenseKeyAggregators(PackageVersion).NumberOfLicensesWhichRequireSUS
            Catch e As Exception
                Trace.Error(e)
            End Try
            ' Nothing converts to 0 for Integer, so a failed lookup reads as zero licenses
            ' requiring SUS.
            Return Nothing
        End Get
    End Property

    Friend ReadOnly Property Features As IEnumerable(Of FeatureType)
        Get
            Try
                Return _packageContentManager.GetFeatures(PackageType)
            Catch e As Exception
                Trace.Error(e)
            End Try
            Return New FeatureType() {}
        End Get
    End Property

    ''' <summary>
    ''' Private parameterless constructor for the protobuf-net serializer; _licensingState and
    ''' _packageContentManager carry no ProtoMember, so they stay Nothing on an instance built this
    ''' way.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Sub New(packageType As PackageType,
                   currentVersion As Byte,
                   releaseDate As DateTime,
                   licensingState As ILicensingState,
                   packageContentManager As PackageContentManager)

        ' Rejects enum values outside 0 to 65535, for example a packageType of -1 or 70000.
        If Not packageType >= 0 OrElse Not packageType <= UInt16.MaxValue Then Throw New ArgumentOutOfRangeException(NameOf(packageType))
        If licensingState Is Nothing Then Throw New ArgumentNullException(NameOf(licensingState))

        ' Only License and Hub servers are accepted; any other ServerType throws.
        If Not licensingState.ServerType = ServerType.License AndAlso Not licensingState.ServerType = ServerType.Hub Then
            Throw New ArgumentOutOfRangeException(NameOf(licensingState.ServerType))
        End If

        If packageContentManager Is Nothing Then Throw New ArgumentNullException(NameOf(packageContentManager))

        PackageType = packageType
        CurrentVersion = currentVersion
        ReleaseDate = releaseDate

        _licensingState = licensingState
        _packageContentManager = packageContentManager
        ServerType = licensingState.ServerType

        ' The dictionary is new, so this TryAdd always succeeds and creates the single aggregator.
        _packageLicenseKeyAggregators.TryAdd(PackageVersion, New PackageLicenseKeyAggregator(packageType, currentVersion, releaseDate, licensingState))

        ' Sets the prefix that later trace messages from this instance carry.
        Trace.Head = Trace.CreateString("PackageKeyAggregator ", ServerType, " ", packageType, ": ")
    End Sub

    Protected Friend Sub Add(key As PackageLicenseKey)
        Try
            _packageLicenseKeyAggregators(PackageVersion).Add(key)
        Catch e As Exception
            Trace.Error(e)
        End Try
    End Sub

    Protected Friend Sub Add(key As PackageSUSKey)
        Try
            If key Is Nothing Then
                Trace.Error("Key is nothing.")
                Return
            End If

            ' A key for another package or server type is traced as an error and not stored.
            If key.PackageType = PackageType AndAlso key.ServerType = ServerType Then
                If _packageSUSKeys.TryAdd(key.SerialNumber, key) Then
                    ' On a corrupt database the key stays stored, so it still shows up in
                    ' PackageSusKeys and KeyRequiresActivation, but it adds no days.
                    If _licensingState.DatabaseIsCorrupt Then
                        Trace.Verbose(key, " will have no licenses. Database is corrupt")
                        Return
                    End If

                    If key.IsDeleted Then
                        Trace.Info(key, " is deleted.")
                    ElseIf key.IsDisabled Then
                        Trace.Info(key, " is disabled.")
                    ElseIf key.IsActivated OrElse _licensingState.SystemTimeIsValid AndAlso key.HasNotExpired Then
                        _availableNumberOfSUSDays += key.AvailableNumberOfSUSDays
                    Else
                        ' A key that has expired while system time is valid is dropped without any
                        ' trace message.
                        If Not _licensingState.SystemTimeIsValid Then
                            Trace.Info(key, " system time is INVALID.")
                            Trace.Info(key, " is expired.")
                        End If
                    End If

                Else
                    Trace.Info(key, " can NOT be added.")
                End If

            Else
                Trace.Error("Key ", key.PackageType, ", ", key.ServerType, " does NOT match with ", PackageType, " ", ServerType, ".")
            End If
        Catch e As Exception
            Trace.Error(e)
        End Try
    End Sub

    Public Function KeyRequiresActivation() As Boolean
        Try
            ' True if any non-deleted, non-evaluation license key is not activated, or any
            ' non-deleted SUS key is not activated; disabled keys still count here.
            Return PackageLicenseKeys.Any(Function(key) Not key.IsDeleted AndAlso
                                                        Not key.IsEvaluationKey AndAlso
                                                        Not key.IsActivated) OrElse
                PackageSusKeys.Any(Function(key) Not key.IsDeleted AndAlso
                                                 Not key.IsActivated)
        Catch e As Exception
            Trace.Error(e)
        End Try

        Return False
    End Function

    Public Function KeyRequiresVersionActivation() As Boolean
        Try
            ' For example, with CurrentVersion 5, an enabled, non-deleted, non-evaluation key
            ' whose ActivatedVersion is 4 makes this True.
            Return PackageLicenseKeys.Any(Function(key) Not key.IsDisabled AndAlso
                                                        Not key.IsDeleted AndAlso
                                                        Not key.IsEvaluationKey AndAlso
                                                        key.ActivatedVersion < CurrentVersion)
        Catch e As Exception
            Trace.Error(e)
        End Try

        Return False
    End Function

    Protected Friend Function GetNumberOfLicenses() As IEnumerable(Of KeyValuePair(Of FeatureType, Integer))
        Try
            Dim featureLicenses As New Dictionary(Of FeatureType, Integer)()

            For Each aggregator In _packageLicenseKeyAggregators
                Dim keyAggregator = aggregator.Value

                Dim count = 0
                With keyAggregator
                    count += .NumberOfEvaluationLicenses
                    ' Evaluation licenses always count. Unlimited licenses activated for the
                    ' current version need valid hardware plus sufficient SUS days, valid SUS
                    ' state or warranty. The remaining unlimited licenses also need valid version
                    ' activation. Example: 2 evaluation, 3 current, 1 not activated and 1
                    ' old-version license with version activation invalid gives 5.
                    If _licensingState.HardwareState.IsValidOrInGracePeriod AndAlso 'allow additional number of licenses for certain features to support SUS
                        (AvailableNumberOfSUSDays >= .NumberOfAdditionalSUSDaysRequired OrElse
                         _licensingState.SUSState.IsValidOrInGracePeriod OrElse
                         _licensingState.IsInWarranty(ReleaseDate)) Then
                        ' (if SUS insufficient, SUS state in tolerance or expired, call-home state in tolerance or expired (relates to Expired SUS-state by itself))
                        count += .NumberOfUnlimitedLicensesActivatedForCurrentVersion
                        If _licensingState.VersionActivationState.IsValidOrInGracePeriod Then
                            count += .NumberOfUnlimitedLicensesNotActivatedForAVersion
                            count += .NumberOfUnlimitedLicensesActivatedForOldVersionEqualToSystemActivation
                        End If
                    End If
                End With

                ' The package's whole count is added to every feature it provides; if Features is
                ' empty, the result is empty.
                For Each id In Features
                    If featureLicenses.ContainsKey(id) Then
                        featureLicenses(id) += count
                    Else
                        featureLicenses.Add(id, count)
                    End If
                Next
            Next
            Return featureLicenses.AsEnumerable()
        Catch e As Exception
            Trace.Error(e)
        End Try
        ' On failure the caller gets Nothing rather than an empty sequence.
        Return Nothing
    End Function

    Friend Function NumberOfEvaluationLicenses() As Integer
        Try
            Return _packageLicenseKeyAggregators(PackageVersion).NumberOfEvaluationLicenses
        Catch e As Exception
            Trace.Error(e)
        End Try
        Return Nothing
    End Function

    Public Function HasSus() As Boolean
        Try
            ' Compares the running SUS total against the days the aggregator requires, without a
            ' reference date.
            If _availableNumberOfSUSDays >= _packageLicenseKeyAggregators(PackageVersion).NumberOfAdditionalSUSDaysRequired Then
                Trace.Verbose("SUS is sufficient for package ", PackageType, " with respect to the release date ", ReleaseDate)
                Return True
            Else
                Trace.Info("SUS is NOT sufficient for package ", PackageType, " with respect to the release date ", ReleaseDate)
            End If
        Catch e As Exception
            Trace.Error(e)
        End Try

        Return False
    End Function

    Public Function HasSus(referenceDate As DateTime) As Boolean
        Try
            ' Same check as HasSus(), but the requirement is summed from the keys relative to
            ' referenceDate.
            If _availableNumberOfSUSDays >= GetAdditionalNumberOfSUSDaysRequired(referenceDate) Then
                Trace.Verbose("SUS is sufficient for package ", PackageType, " with respect to the reference date ", referenceDate)
                Return True
            Else
                Trace.Info("SUS is NOT sufficient for package ", PackageType, " with respect to the reference date ", referenceDate)
            End If
        Catch e As Exception
            Trace.Error(e)
        End Try

        Return False
    End Function

    Friend Function GetAdditionalNumberOfSUSDaysRequired(referenceDate As DateTime) As Integer
        Try
            ' Deleted keys are excluded, while disabled and evaluation keys still contribute.
            Return PackageLicenseKeys.Where(Function(key) Not key.IsDeleted).Sum(Function(key) key.GetAdditionalNumberOfSUSDaysRequired(referenceDate))
        Catch e As Exception
            Trace.Error(e)
        End Try
        Return 0
    End Function

    Friend Function GetNumberOfDaysTillSusExpiration(referenceDate As DateTime) As Integer
        ' This check runs outside the Try, so the exception reaches the caller. With no applied
        ' keys, GetMaxDateApplied yields DateTime.MinValue and only the release-date bound
        ' applies.
        If referenceDate < ReleaseDate OrElse referenceDate < GetMaxDateApplied() Then Throw New ArgumentOutOfRangeException(NameOf(referenceDate))
        Try
            If NumberOfLicensesWhichRequireSUS > 0 Then
                ' Divides the remaining SUS days across the licenses that need SUS. For example,
                ' 100 available minus 30 required over 3 licenses gives Floor(23.33), which is 23.
                ' A deficit floors downward, so -10 / 3 gives -4. When no license requires SUS,
                ' the function returns 0.
                Return Math.Floor((_availableNumberOfSUSDays - GetAdditionalNumberOfSUSDaysRequired(referenceDate)) / NumberOfLicensesWhichRequireSUS)
            End If
        Catch e As Exception
            Trace.Error(e)
        End Try
        Return Nothing
    End Function

    Friend Function GetMaxDateApplied() As DateTime
        Try
            ' Only non-deleted, non-evaluation keys count; if none exist, the function returns
            ' Nothing, which is DateTime.MinValue.
            Dim licenseApplications = PackageLicenseKeys.Where(Function(key) Not key.IsDeleted AndAlso
                                                                             Not key.IsEvaluationKey)
            If licenseApplications.Any() Then
                Return licenseApplications.Max(Function(entry) entry.DateApplied)
            End If
        Catch e As Exception
            Trace.Error(e)
        End Try
        Return Nothing
    End Function
End Class
