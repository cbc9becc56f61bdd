' Tallies the license keys of one package type on one server type into license buckets and SUS
' totals, using the same rules as the feature aggregator but without SUS keys or query methods.
' Add files each key by serial number, rejects mismatched, duplicate, deleted or disabled keys,
' and chooses a bucket from evaluation status, expiry and activated version. The shared
' ILicensingState supplies time validity, database corruption and the system's activated version.
Imports wellevex.Versioning

<ProtoBuf.ProtoContract>
Public Class PackageLicenseKeyAggregator

  Private ReadOnly Trace As New Tracing.Trace(Tracing.TraceFacilities.LicensingTraceFacility, Tracing.TraceSwitches.LicensingTraceSwitch, AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly))

  ''' <summary>
  ''' These descriptive properties carry no ProtoMember tag. Only the key dictionary and the two SUS
  ''' totals belong to the serialized form.
  ''' </summary>
  Public ReadOnly Property PackageType As PackageType

  Private ReadOnly _licensingState As ILicensingState

  Public ReadOnly Property ServerType As ServerType

  Public ReadOnly Property CurrentVersion As Byte

  Public ReadOnly Property ReleaseDate As Date

  ''' <summary>
  ''' Keyed by SerialNumber, so a repeated serial is refused and counted once.
  ''' </summary>
  <ProtoBuf.ProtoMember(1)>
  Private ReadOnly _packageLicenseKeys As New Concurrent.ConcurrentDictionary(Of Integer, PackageLicenseKey)

  <ProtoBuf.ProtoMember(2)>
  Private _numberOfAdditionalSUSDaysRequired As Integer

  ''' <summary>
  ''' Grows with every non-evaluation key that passes the deleted and disabled checks, whatever
  ''' bucket it lands in.
  ''' </summary>
  <ProtoBuf.ProtoMember(3)>
  Private _numberOfLicensesWhichRequireSUS As Integer

  Friend ReadOnly Property PackageLicenseKeys As IEnumerable(Of PackageLicenseKey)
    Get
      Return _packageLicenseKeys.Values
    End Get
  End Property

  Friend ReadOnly Property NumberOfAdditionalSUSDaysRequired As Integer
    Get
      Return _numberOfAdditionalSUSDaysRequired
    End Get
  End Property

  Private _numberOfEvaluationLicenses As Integer

  Private _numberOfUnlimitedLicensesActivatedForCurrentVersion As Integer

  Private _numberOfUnlimitedLicensesNotActivatedForAVersion As Integer

  Private _numberOfUnlimitedLicensesActivatedForOldVersionEqualToSystemActivation As Integer

  Public ReadOnly Property NumberOfLicensesWhichRequireSUS As Integer
    Get
      Return _numberOfLicensesWhichRequireSUS
    End Get
  End Property

  Public ReadOnly Property NumberOfEvaluationLicenses As Integer
    Get
      Return _numberOfEvaluationLicenses
    End Get
  End Property

  Friend ReadOnly Property NumberOfUnlimitedLicensesActivatedForCurrentVersion As Integer
    Get
      Return _numberOfUnlimitedLicensesActivatedForCurrentVersion
    End Get
  End Property

  Friend ReadOnly Property NumberOfUnlimitedLicensesNotActivatedForAVersion As Integer
    Get
      Return _numberOfUnlimitedLicensesNotActivatedForAVersion
    End Get
  End Property

  Friend ReadOnly Property NumberOfUnlimitedLicensesActivatedForOldVersionEqualToSystemActivation As Integer
    Get
      Return _numberOfUnlimitedLicensesActivatedForOldVersionEqualToSystemActivation
    End Get
  End Property

  ''' <summary>
  ''' Builds an instance with every field at its default, for callers such as the ProtoBuf
  ''' serializer that create objects without arguments.
  ''' </summary>
  Private Sub New()

  End Sub

  Public Sub New(packageType As PackageType, currentVersion As Byte, releaseDate As Date, licensingState As ILicensingState)
    ' PackageType must lie between 0 and 65535, and only Production or Development servers are
    ' accepted.
    If packageType < 0 OrElse packageType > UInt16.MaxValue Then Throw New ArgumentOutOfRangeException(NameOf(packageType))
    If licensingState Is Nothing Then Throw New ArgumentNullException(NameOf(licensingState))

    If Not licensingState.ServerType = ServerType.Production AndAlso Not licensingState.ServerType = ServerType.Development Then
      Throw New ArgumentOutOfRangeException("ServerType")
    End If

    Me.PackageType = packageType
    Me.CurrentVersion = currentVersion
    Me.ReleaseDate = releaseDate

    _licensingState = licensingState
    Me.ServerType = licensingState.ServerType

    Trace.Head = Tracing.Trace.CreateString("PackageLicenseKeyAggregator ", ServerType, " ", packageType, ": ")
  End Sub

  ''' <summary>
  ''' Overridable, so a derived aggregator can change how package keys are filed and counted.
  ''' </summary>
  Protected Friend Overridable Sub Add(key As PackageLicenseKey)
    Try
      If key Is Nothing Then
        Trace.Error("Key is nothing.")
        Return
      End If

      If key.PackageType <> PackageType OrElse key.ServerType <> ServerType Then
        Trace.Error("Key ", key.PackageType, ", ", key.ServerType, " does NOT match with ", PackageType, " ", ServerType, ".")
        Return
      End If

      ' A key is stored before the corruption, deleted and disabled checks run, so a rejected key
      ' is still listed in PackageLicenseKeys.
      If _packageLicenseKeys.TryAdd(key.SerialNumber, key) Then
        If _licensingState.DatabaseIsCorrupt Then
          Trace.Verbose(key, " will have no licenses. Database is corrupt")
          Return
        End If

        If key.IsDeleted Then
          Trace.Info(key, " is deleted.")
          Return
        ElseIf key.IsDisabled Then
          Trace.Info(key, " is disabled.")
          Return
        End If

        If key.IsEvaluationKey Then
          If _licensingState.SystemTimeIsValid AndAlso key.HasNotExpired Then
            _numberOfEvaluationLicenses += key.NumberOfLicenses
          Else
            If Not _licensingState.SystemTimeIsValid Then
              Trace.Info(key, " system time is INVALID.")
              Trace.Info(key, " is expired.")
            End If
          End If
        Else

          ' A key for the current version counts when activated, even if expired, or when
          ' unexpired under a valid system time.
          If key.ActivatedVersion = CurrentVersion Then
            If key.IsActivated OrElse (_licensingState.SystemTimeIsValid AndAlso key.HasNotExpired) Then
              _numberOfUnlimitedLicensesActivatedForCurrentVersion += key.NumberOfLicenses
            Else
              If Not _licensingState.SystemTimeIsValid Then
                Trace.Info(key, " system time is INVALID.")
                Trace.Info(key, " is expired.")
              End If
            End If
          Else
            ' Other versions count only while unexpired under a valid time: version 0 goes to the
            ' not-activated bucket, the system's activated version to the old-version bucket, and
            ' any other version to no bucket.
            If _licensingState.SystemTimeIsValid AndAlso key.HasNotExpired Then
              If key.ActivatedVersion = 0 Then
                _numberOfUnlimitedLicensesNotActivatedForAVersion += key.NumberOfLicenses
              ElseIf key.ActivatedVersion = _licensingState.SystemActivatedForVersion Then
                _numberOfUnlimitedLicensesActivatedForOldVersionEqualToSystemActivation += key.NumberOfLicenses
              End If
            Else
              If Not _licensingState.SystemTimeIsValid Then
                Trace.Info(key, " system time is INVALID.")
                Trace.Info(key, " is expired.")
              End If
            End If
          End If


          ' The SUS requirement is measured against ReleaseDate at the moment the key is added.
          _numberOfLicensesWhichRequireSUS += key.NumberOfLicenses
          _numberOfAdditionalSUSDaysRequired += key.GetAdditionalNumberOfSUSDaysRequired(ReleaseDate)
        End If
      Else
        Trace.Info(key, " can NOT be added.")
      End If

    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub
End Class
