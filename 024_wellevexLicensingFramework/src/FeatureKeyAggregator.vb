' Tallies the license keys and software-update-subscription (SUS) keys of one feature type on one
' server type into license counts and SUS-day totals. Each Add call files a key by serial number
' and, unless the key is rejected, adds its licenses to one of several buckets chosen by
' evaluation status, expiry, activation and activated version. The shared ILicensingState is read
' both while keys are added and later, when GetNumberOfLicenses decides which buckets count and
' HasSus or GetNumberOfDaysTillSusExpiration compare available against required SUS days. Every
' key must be added before these queries, because the totals only ever grow.
Imports wellevex.Versioning

<ProtoBuf.ProtoContract>
Public Class FeatureKeyAggregator

  Private ReadOnly Trace As New Tracing.Trace(Tracing.TraceFacilities.LicensingTraceFacility, Tracing.TraceSwitches.LicensingTraceSwitch, AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly))

  ''' <summary>
  ''' Supplies server type, system-time validity, database corruption and the hardware, SUS and
  ''' version-activation states. It has no ProtoMember tag, so it is not part of the serialized
  ''' form.
  ''' </summary>
  Private ReadOnly _licensingState As ILicensingState

  <ProtoBuf.ProtoMember(1)>
  Public ReadOnly FeatureType As FeatureType

  <ProtoBuf.ProtoMember(2)>
  Public ReadOnly ServerType As ServerType

  <ProtoBuf.ProtoMember(3)>
  Public ReadOnly CurrentVersion As Byte

  <ProtoBuf.ProtoMember(4)>
  Public ReadOnly ReleaseDate As Date

  ''' <summary>
  ''' Keyed by SerialNumber, so a second key with the same serial is refused and its licenses are
  ''' never counted twice.
  ''' </summary>
  <ProtoBuf.ProtoMember(5)>
  Private ReadOnly _featureLicenseKeys As New Concurrent.ConcurrentDictionary(Of Integer, FeatureLicenseKey)

  <ProtoBuf.ProtoMember(6)>
  Private ReadOnly _featureSUSKeys As New Concurrent.ConcurrentDictionary(Of Integer, FeatureSUSKey)

  ''' <summary>
  ''' Running sum of each counted non-evaluation key's extra SUS days, computed against ReleaseDate
  ''' when the key was added.
  ''' </summary>
  <ProtoBuf.ProtoMember(7)>
  Private _numberOfAdditionalSUSDaysRequired As Integer

  <ProtoBuf.ProtoMember(8)>
  Private _availableNumberOfSUSDays As Integer

  <ProtoBuf.ProtoMember(9)>
  Private _numberOfLicensesWhichRequireSUS As Integer

  Friend ReadOnly Property FeatureLicenseKeys As IEnumerable(Of FeatureLicenseKey)
    Get
      Return _featureLicenseKeys.Values
    End Get
  End Property

  Friend ReadOnly Property FeatureSusKeys As IEnumerable(Of FeatureSUSKey)
    Get
      Return _featureSUSKeys.Values
    End Get
  End Property

  Friend ReadOnly Property NumberOfAdditionalSUSDaysRequired As Integer
    Get
      Return _numberOfAdditionalSUSDaysRequired
    End Get
  End Property

  Friend ReadOnly Property AvailableNumberOfSUSDays As Integer
    Get
      Return _availableNumberOfSUSDays
    End Get
  End Property

  ''' <summary>
  ''' Unlike the totals above, these bucket counters carry no ProtoMember tag, so they are left out
  ''' of the serialized form.
  ''' </summary>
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

  Public Sub New(featureType As FeatureType, currentVersion As Byte, releaseDate As Date, licensingState As ILicensingState)
    ' FeatureType must lie between 0 and 65535.
    If featureType < 0 OrElse featureType > UInt16.MaxValue Then Throw New ArgumentOutOfRangeException(NameOf(featureType))
    If licensingState Is Nothing Then Throw New ArgumentNullException(NameOf(licensingState))

    ' Only Production and Development are accepted. ServerType is taken from the state, so every
    ' key added later must carry the same server type.
    If Not licensingState.ServerType = ServerType.Production AndAlso Not licensingState.ServerType = ServerType.Development Then
      Throw New ArgumentOutOfRangeException("ServerType")
    End If

    Me.FeatureType = featureType
    Me.CurrentVersion = currentVersion
    Me.ReleaseDate = releaseDate

    _licensingState = licensingState
    Me.ServerType = licensingState.ServerType

    ' Prefixes every trace line from this instance with its server type and feature type.
    Trace.Head = Tracing.Trace.CreateString("FeatureKeyAggregator ", ServerType, " ", featureType, ": ")
  End Sub

  Protected Friend Sub Add(key As FeatureLicenseKey)

    Try
      If key Is Nothing Then
        Trace.Error("Key is nothing.")
        Return
      End If

      If key.FeatureType <> FeatureType OrElse key.ServerType <> ServerType Then
        Trace.Error("Key ", key.FeatureType, ", ", key.ServerType, " does NOT match with ", FeatureType, " ", ServerType, ".")
        Return
      End If

      ' The key is stored before the corruption, deleted and disabled checks run. A rejected key
      ' therefore still shows up in FeatureLicenseKeys and in queries such as
      ' KeyRequiresActivation, but adds no licenses.
      If _featureLicenseKeys.TryAdd(key.SerialNumber, key) Then

        If _licensingState.DatabaseIsCorrupt Then
          Trace.Verbose(key, " will have no licenses. Database is corrupt")
          Return
        End If

        If key.IsDeleted Then
          Trace.Info(key, " is deleted.")
          Return
        ElseIf key.IsDisabled Then
          Trace.Info(key, " is disabled")
          Return
        End If

        If key.IsEvaluationKey Then
          If _licensingState.SystemTimeIsValid AndAlso key.HasNotExpired Then
            _numberOfEvaluationLicenses += key.NumberOfLicenses
          Else
            ' An expired key under a valid system time is dropped without a trace line; only an
            ' invalid system time is logged.
            If Not _licensingState.SystemTimeIsValid Then
              Trace.Info(key, " system time is INVALID.")
              Trace.Info(key, " is expired.")
            End If
          End If
        Else

          ' A key activated for the current version counts when it is activated, even if expired,
          ' or when it is unexpired under a valid system time.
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
            ' Keys for any other version count only while unexpired under a valid system time.
            ' Example: with CurrentVersion 5 and SystemActivatedForVersion 4, a key at version 0
            ' goes to the not-activated bucket, a key at 4 goes to the old-version bucket, and a
            ' key at 3 goes to neither.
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


          ' Every non-evaluation key that passed the deleted and disabled checks reaches this
          ' point. It adds to the SUS totals even when no bucket above took its licenses.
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

  Protected Friend Sub Add(key As FeatureSUSKey)

    Try
      If key Is Nothing Then
        Trace.Error("Key is nothing.")
        Return
      End If

      If key.FeatureType <> FeatureType OrElse key.ServerType <> ServerType Then
        Trace.Error("Key ", key.FeatureType, ", ", key.ServerType, " does NOT match with ", FeatureType, " ", ServerType, ".")
        Return
      End If

      ' SUS keys are stored and rejected the same way as license keys.
      If _featureSUSKeys.TryAdd(key.SerialNumber, key) Then
        If _licensingState.DatabaseIsCorrupt Then
          Trace.Verbose(key, " will have no licenses. Database is corrupt")
          Return
        End If

        If key.IsDeleted Then
          Trace.Info(key, " is deleted.")
          Return
        ElseIf key.IsDisabled Then
          Trace.Info(key, " is disabled")
          Return
        End If

        ' Only SUS days feed a total here. SUS keys add no license count and no SUS requirement.
        If key.IsActivated OrElse (_licensingState.SystemTimeIsValid AndAlso key.HasNotExpired) Then
          _availableNumberOfSUSDays += key.AvailableNumberOfSUSDays
        Else
          If Not _licensingState.SystemTimeIsValid Then
            Trace.Info(key, " system time is INVALID.")
            Trace.Info(key, " is expired.")
          End If
        End If


      Else
        Trace.Info(key, " can NOT be added.")
      End If

    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Disabled keys are not excluded here, so a disabled but unactivated key still requires
  ''' activation. Evaluation license keys never do.
  ''' </summary>
  Public Function KeyRequiresActivation() As Boolean
    Try
      Return FeatureLicenseKeys.Any(Function(key) Not key.IsDeleted AndAlso
                                    Not key.IsEvaluationKey AndAlso
                                    Not key.IsActivated) OrElse
             FeatureSusKeys.Any(Function(key) Not key.IsDeleted AndAlso
                                              Not key.IsActivated)


    Catch ex As Exception
      Trace.Error(ex)
    End Try
    Return False
  End Function

  ''' <summary>
  ''' True for any live, non-evaluation key activated below CurrentVersion. For example, a key never
  ''' version-activated (0) with CurrentVersion 5 qualifies.
  ''' </summary>
  Public Function KeyRequiresVersionActivation() As Boolean

    Try
      Return FeatureLicenseKeys.Any(Function(key) Not key.IsDisabled AndAlso
                                                  Not key.IsDeleted AndAlso
                                                  Not key.IsEvaluationKey() AndAlso
                                                  key.ActivatedVersion < CurrentVersion)
    Catch ex As Exception
      Trace.Error(ex)
    End Try
    Return False
  End Function

  ''' <summary>
  ''' Unlike HasSus(), this recomputes the requirement from the stored non-deleted keys against
  ''' referenceDate rather than using the tally fixed at Add time.
  ''' </summary>
  Friend Function HasSus(referenceDate As Date) As Boolean
    Try

      If AvailableNumberOfSUSDays >= GetAdditionalNumberOfSUSDaysRequired(referenceDate) Then
        Trace.Verbose("SUS is sufficient for feature ", FeatureType, " with respect to reference date ", referenceDate)
        Return True
      End If

      Trace.Info("SUS is NOT sufficient for feature ", FeatureType, " with respect to reference date ", referenceDate)
    Catch ex As Exception
      Trace.Error(ex)
    End Try
    Return False
  End Function

  ''' <summary>
  ''' Evaluation licenses always count. The other buckets count only when the hardware state is
  ''' valid or in its grace period.
  ''' </summary>
  Protected Friend Function GetNumberOfLicenses() As Integer
    Try
      Dim numberOfLicenses As Integer = 0

      numberOfLicenses += NumberOfEvaluationLicenses

      If _licensingState.HardwareState.IsValidOrInGracePeriod Then

        ' Non-evaluation buckets are held back only when SUS days fall short and the SUS state is
        ' neither valid nor in grace, unless the release is in warranty. Example: 100 available
        ' days, 150 required, SUS state invalid and no warranty gives only the evaluation
        ' licenses.
        If Not (AvailableNumberOfSUSDays < NumberOfAdditionalSUSDaysRequired AndAlso Not _licensingState.SUSState.IsValidOrInGracePeriod) OrElse _licensingState.IsInWarranty(ReleaseDate) Then

          numberOfLicenses += NumberOfUnlimitedLicensesActivatedForCurrentVersion

          ' The not-activated and old-version buckets additionally need a valid or grace-period
          ' version activation.
          If _licensingState.VersionActivationState.IsValidOrInGracePeriod Then
            numberOfLicenses += NumberOfUnlimitedLicensesNotActivatedForAVersion
            numberOfLicenses += NumberOfUnlimitedLicensesActivatedForOldVersionEqualToSystemActivation
          End If

        End If

      End If

      Return numberOfLicenses

    Catch ex As Exception
      Trace.Error(ex)
    End Try
    Return 0
  End Function

  Public Function HasSus() As Boolean
    Try

      If AvailableNumberOfSUSDays >= NumberOfAdditionalSUSDaysRequired Then
        Trace.Verbose("SUS is sufficient for feature ", FeatureType, " with respect to release date ", ReleaseDate)
        Return True
      End If

      Trace.Info("SUS is NOT sufficient for feature ", FeatureType, " with respect to release date ", ReleaseDate)
    Catch ex As Exception
      Trace.Error(ex)
    End Try
    Return False
  End Function

  ''' <summary>
  ''' Sums over all non-deleted license keys, including disabled and evaluation ones, at the given
  ''' date. Any error yields 0.
  ''' </summary>
  Friend Function GetAdditionalNumberOfSUSDaysRequired(referenceDate As Date) As Integer
    Try
      Return (From key In FeatureLicenseKeys Where Not key.IsDeleted Select key.GetAdditionalNumberOfSUSDaysRequired(referenceDate)).Sum()
    Catch ex As Exception
      Trace.Error(ex)
    End Try
    Return 0
  End Function

  Friend Function GetNumberOfDaysTillSusExpiration(referenceDate As Date) As Integer
    ' This check sits outside the Try, so a reference date before ReleaseDate or before the latest
    ' applied date reaches the caller as an exception instead of being logged.
    If referenceDate < ReleaseDate OrElse
       referenceDate < GetMaxDateApplied() Then

      Throw New ArgumentOutOfRangeException(NameOf(referenceDate))
    End If


    Try
      If NumberOfLicensesWhichRequireSUS > 0 Then
        ' Spare SUS days are shared evenly across the licenses that need SUS. Example: 400
        ' available minus 100 required, over 3 licenses, gives 100. A shortfall gives a negative
        ' result, with -151/3 flooring to -51. With no such licenses the result is 0.
        Return Math.Floor((AvailableNumberOfSUSDays - GetAdditionalNumberOfSUSDaysRequired(referenceDate)) / NumberOfLicensesWhichRequireSUS)
      End If
    Catch ex As Exception
      Trace.Error(ex)
    End Try
    Return 0
  End Function


  ''' <summary>
  ''' Only live non-evaluation keys are considered. With none, Date.MinValue is returned, so the
  ''' date check in GetNumberOfDaysTillSusExpiration then rests on ReleaseDate alone.
  ''' </summary>
  Friend Function GetMaxDateApplied() As Date
    Try
      Dim dates = From entry In FeatureLicenseKeys Where Not entry.IsDeleted AndAlso Not entry.IsEvaluationKey Select entry.DateApplied
      If dates.Any Then
        Return dates.Max
      End If
    Catch ex As Exception
      Trace.Error(ex)
    End Try
    Return Date.MinValue
  End Function


End Class
