' Keeps, per month, year and feature type, the highest number of booked licenses seen and the
' users who held them, and saves those figures to the licensing database in encrypted form. Load
' rebuilds the cache for the month of the later of server time and the stored last-update time. It
' also seeds a zero entry for each feature type that has none. UpdateMaxNumbersOfBookedLicenses
' and UpdateCurrentMonthAndYear change entries and mark them unsaved; WriteToDatabase then saves
' unsaved entries and drops saved ones from earlier months. The current period is always the month
' and year of LastUpdateTimestamp, which only moves forward except through Load and
' ResetCurrentMonth, and Database must be set before these calls.
Imports System.Collections.Concurrent
Imports System.Collections.Generic
Imports wellevex.Tracing
Imports wellevex.Util
Imports wellevex.Versioning
Imports VellaTo
Imports System.Linq
Imports System.Security.Cryptography


Public Class UsageTrackingCache

    Private Trace As New Trace(TraceFacilities.LicensingTraceFacility, TraceSwitches.LicensingTraceSwitch, AssemblyChecker.GetAssemblyVersion)

    ''' <summary>
    ''' The month and year of LastUpdateTimestamp form the cache's current period for every lookup,
    ''' comparison and reset below.
    ''' </summary>
    Private ReadOnly Property CurrentMonth() As Integer
        Get
            Return LastUpdateTimestamp.Month
        End Get
    End Property

    Private ReadOnly Property CurrentYear() As Integer
        Get
            Return LastUpdateTimestamp.Year
        End Get
    End Property

    Private _lastUpdateTimestamp As DateTime

    Friend ReadOnly Property LastUpdateTimestamp() As DateTime
        Get
            Return _lastUpdateTimestamp
        End Get
    End Property

    ''' <summary>
    ''' Moves the timestamp forward only: a later value replaces it, an earlier one is logged and
    ''' ignored, and an equal one silently changes nothing.
    ''' </summary>
    Private Sub UpdateLastUpdateTimeStamp(value As DateTime)
        If value > LastUpdateTimestamp Then
            Trace.Info("Set UsageTrackingLastTimeStamp from ", LastUpdateTimestamp, " to ", value, ".")
            _lastUpdateTimestamp = value

        ElseIf value < LastUpdateTimestamp Then
            Trace.Info("Can NOT set UsageTrackingLastTimeStamp from ", LastUpdateTimestamp, " to ", value, ".")
        End If
    End Sub

    ''' <summary>
    ''' Sets the timestamp without the forward-only check; ResetCurrentMonth relies on this to move
    ''' the period back.
    ''' </summary>
    Private Sub SetLastUpdateTimeStamp(value As DateTime)
        _lastUpdateTimestamp = value
    End Sub

    ''' <summary>
    ''' Each value holds the running maximum for its period and whether its latest state has been
    ''' saved.
    ''' </summary>
    Friend _data As New ConcurrentDictionary(Of UsageTrackingCacheKey, UsageTrackingCacheEntry)
    Dim _database As ILicensingDatabase

    Private ReadOnly _encryptor As New UsageTrackingEntryEncryptor

    ''' <summary>
    ''' Set-once: a second assignment is logged and ignored, so the first database stays in use.
    ''' </summary>
    Friend Property Database() As ILicensingDatabase
        Get
            Return _database
        End Get
        Set(value As ILicensingDatabase)
            If _database Is Nothing Then
                _database = value
            Else
                Trace.Error("Database was already set. Can only be set once.")
            End If

        End Set
    End Property

    Public Sub New()
        Trace.Head = "UT: "
    End Sub

    ''' <summary>
    ''' Load has no exception handler, unlike the other public methods, so a failing database call
    ''' or decryption reaches the caller, possibly after the cache was already cleared.
    ''' </summary>
    Public Sub Load()
        _data.Clear()

        ' Taking the later of the two times keeps a server clock that is behind the stored value
        ' from loading an older month.
        Dim timeStamp = {ServerTime.Now, _database.GetLicensingStateLastUpdate}.Max()
        _lastUpdateTimestamp = timeStamp

        For Each encryptedUsageTrackingEntry In _database.GetEncryptedUsageTrackingEntries(CurrentMonth, CurrentYear)
            Dim entry = GetUsageTrackingEntry(encryptedUsageTrackingEntry)
            ' Entries are keyed by the load timestamp's month, the same month that was requested.
            ' If two stored entries share a feature type, TryAdd keeps the first and drops the
            ' rest. Loaded entries are marked as stored so they are not written again.
            TryAddUsageTrackingCacheEntry(timeStamp, encryptedUsageTrackingEntry.Id, entry.FeatureType,
                                          entry.MaxNumberOfBookedLicenses, entry.FeatureUserIdentifiers, True)
        Next

        ' A feature type with no stored entry gets a zero-count unsaved entry, so the next
        ' WriteToDatabase creates a row for it.
        For Each featureType In Licensing.FeatureTypes
            Dim key = New UsageTrackingCacheKey(CurrentMonth, CurrentYear, featureType)
            If _data.ContainsKey(key) Then
                Continue For
            End If
            TryAddUsageTrackingCacheEntry(timeStamp, 0, featureType, 0, Nothing, False)
        Next
    End Sub


    ''' <summary>
    ''' Returns 0 when the current period has no entry for the feature type or the lookup throws.
    ''' </summary>
    Public Function GetMaxNumberOfBookedLicenses(ByVal featureType As FeatureType) As Integer
        Try
            Dim entry As UsageTrackingCacheEntry = Nothing
            If _data.TryGetValue(New UsageTrackingCacheKey(CurrentMonth, CurrentYear, featureType), entry) Then
                Return entry.MaxNumberOfBookedLicenses
            End If

        Catch ex As Exception
            Trace.Error(ex)

        End Try

        Return 0
    End Function

    Public Sub UpdateMaxNumbersOfBookedLicenses(timestamp As DateTime, featureType As FeatureType, numberOfBookedLicenses As Integer,
                                                featureUserIdentifiers As IEnumerable(Of String))
        Try
            ' Only a count above the current maximum changes anything: with a maximum of 3, a
            ' count of 5 updates the entry, while 3 or 2 is ignored.
            If numberOfBookedLicenses > GetMaxNumberOfBookedLicenses(featureType) Then
                UpdateLastUpdateTimeStamp(timestamp)
                ' The entry is stamped with LastUpdateTimestamp rather than the argument, so an
                ' older timestamp still lands in the current period.
                AddOrUpdateUsageTrackingCacheEntry(LastUpdateTimestamp, featureType, numberOfBookedLicenses, featureUserIdentifiers)

            End If

        Catch ex As Exception
            Trace.Error(ex)

        End Try
    End Sub

    Public Sub UpdateCurrentMonthAndYear(timestamp As DateTime, features As IEnumerable(Of Feature))
        Try
            ' Runs only when the timestamp falls in a month after the current period, such as
            ' April after March or January after December; a later day in the same month does
            ' nothing.
            If TimestampIsInFutureMonthOrYear(timestamp) Then
                UpdateLastUpdateTimeStamp(timestamp)
                ' The new last-update time is saved before the new month's entries are created, so
                ' a later Load starts from the new month.
                _database.UpdateAndSaveLicensingStateLastUpdate(timestamp)

                If features Is Nothing Then
                    Trace.Error("Features is null.")

                Else
                    For Each feature In features
                        Dim featureUserIdentifiers = feature.BookedBy.Select(Function(entry) entry.UserIdentifier) _
                            .ToList()

                        ' Seeds the new month from each feature's present bookings; an empty user
                        ' list is stored as Nothing.
                        AddOrUpdateUsageTrackingCacheEntry(LastUpdateTimestamp, feature.FeatureType, feature.NumberOfBookedLicenses,
                                                           If(featureUserIdentifiers.Any(), featureUserIdentifiers, Nothing))
                    Next
                End If
            End If

        Catch ex As Exception
            Trace.Error(ex)

        End Try
    End Sub

    Public Sub WriteToDatabase()
        Try
            ' Saving runs first so that past-month entries saved in this call are removed in the
            ' same call; an entry whose save failed stays unsaved and in the cache, to be retried
            ' on the next call.
            For Each cacheEntry In _data.Values.Where(Function(e) Not e.StoredInDatabase)
                WriteToDatabase(cacheEntry)
            Next

            ' remove entries from the cache that are stored in the database and are from a month before the current one:
            For Each id In _data.Where(Function(kvp) TimestampIsInPastMonth(kvp.Value.Timestamp) AndAlso kvp.Value.StoredInDatabase) _
                .Select(Function(kvp) kvp.Key)

                Dim dummy As UsageTrackingCacheEntry = Nothing
                ' ConcurrentDictionary enumeration tolerates removals, so entries can be removed
                ' while the query over it is still running.
                _data.TryRemove(id, dummy)
            Next

        Catch ex As Exception
            Trace.Error(ex)

        End Try
    End Sub

    Private Sub WriteToDatabase(cacheEntry As UsageTrackingCacheEntry)
        Try
            Dim encryptedUsageTrackingEntry = CreateEncryptedUsageTrackingEntry(
                cacheEntry.Id,
                cacheEntry.Timestamp,
                cacheEntry.FeatureType,
                cacheEntry.MaxNumberOfBookedLicenses,
                cacheEntry.FeatureUserIdentifiers
            )

            ' The entry is marked stored only when the database reports success, and the Id is
            ' copied back so that later writes use any Id the database call set.
            If _database.TryUpdateEncryptedUsageTrackingEntry(encryptedUsageTrackingEntry) Then
                cacheEntry.Id = encryptedUsageTrackingEntry.Id
                cacheEntry.StoredInDatabase = True
            End If

        Catch ex As Exception
            Trace.Error(ex)

        End Try
    End Sub

    Public Sub ResetCurrentMonth()
        Try
            Dim timestamp = {ServerTime.Now, _database.GetLicensingStateLastUpdate}.Max()
            ' Continues only when the later of server time and the stored last update lies in a
            ' month before the current period, for example period April and both times in March.
            If Not TimestampIsInPastMonth(timestamp) Then
                Return
            End If

            ' Entries of the present period are captured before the clear, so their maxima and
            ' users survive the move.
            Dim notUpdatedEntriesOfCurrentMonth =
                _data.Values.Where(
                    Function(v) v.Timestamp.Month = CurrentMonth AndAlso v.Timestamp.Year = CurrentYear) _
                    .ToList()

            ' The period is set back first because GetFirstDayOfCurrentMonth and
            ' AddOrUpdateUsageTrackingCacheEntry both read it.
            SetLastUpdateTimeStamp(timestamp)
            _data.Clear()
            _database.RemoveEncryptedUsageTrackingEntries(GetFirstDayOfCurrentMonth())

            ' Captured entries are re-added under the new period as unsaved with Id 0, so the next
            ' WriteToDatabase stores them again.
            For Each entry In notUpdatedEntriesOfCurrentMonth
                AddOrUpdateUsageTrackingCacheEntry(LastUpdateTimestamp, entry.FeatureType, entry.MaxNumberOfBookedLicenses,
                                                   entry.FeatureUserIdentifiers)
            Next

        Catch ex As Exception
            Trace.Error(ex)

        End Try
    End Sub

    Public Function AllEntriesStoredInDatabase() As Boolean
        Try
            ' An empty cache counts as fully stored; an exception yields False.
            Return _data.Values.All(Function(entry) entry.StoredInDatabase)

        Catch ex As Exception
            Trace.Error(ex)

        End Try

        Return False
    End Function

    Friend Function GetFirstDayOfCurrentMonth() As DateTime
        Dim firstDayOfCurrentMonth = New DateTime(CurrentYear, CurrentMonth, 1)

        Return firstDayOfCurrentMonth
    End Function

    Private Sub TryAddUsageTrackingCacheEntry(timestamp As DateTime, id As Integer, featureType As FeatureType, maxNumberOfLicenses As Integer,
                                              featureUserIdentifiers As IEnumerable(Of String), storedInDatabase As Boolean)
        Try
            ' The key's month and year come from the timestamp argument. If the key already
            ' exists, the new entry is silently dropped.
            Dim key = New UsageTrackingCacheKey(timestamp.Month, timestamp.Year, featureType)
            _data.TryAdd(key, New UsageTrackingCacheEntry(id, timestamp, featureType, maxNumberOfLicenses, featureUserIdentifiers, storedInDatabase))

        Catch ex As Exception
            Trace.Error(ex)

        End Try
    End Sub

    Private Sub AddOrUpdateUsageTrackingCacheEntry(timestamp As DateTime, featureType As FeatureType, maxNumberOfLicenses As Integer,
                                                   featureUserIdentifiers As IEnumerable(Of String))
        Try
            Dim key = New UsageTrackingCacheKey(timestamp.Month, timestamp.Year, featureType)
            ' A new entry starts with Id 0 and unsaved. An existing entry keeps its Id and the
            ' higher maximum (existing 4 and new 2 give 4). It still takes the new timestamp and
            ' user list and is marked unsaved, so the next WriteToDatabase saves it.
            _data.AddOrUpdate(
                key,
                New UsageTrackingCacheEntry(0, timestamp, featureType, maxNumberOfLicenses, featureUserIdentifiers, False),
                Function(k, v)
                    v.Timestamp = timestamp
                    v.MaxNumberOfBookedLicenses = Math.Max(v.MaxNumberOfBookedLicenses, maxNumberOfLicenses)
                    v.FeatureUserIdentifiers = featureUserIdentifiers
                    v.StoredInDatabase = False
                    Return v
                End Function
            )

        Catch ex As Exception
            Trace.Error(ex)

        End Try
    End Sub

    Private Function GetUsageTrackingEntry(
            encryptedUsageTrackingEntry As EncryptedUsageTrackingEntry) As UsageTrackingEntry
        Return _encryptor.
            Decrypt(encryptedUsageTrackingEntry.Data)
    End Function

    Private Function CreateEncryptedUsageTrackingEntry(
            id As Integer, timestamp As DateTime, featureType As FeatureType,
            maxNumberOfBookedLicenses As Integer, featureUserIdentifiers As IEnumerable(Of String)) As EncryptedUsageTrackingEntry

        ' Month and year come from the timestamp, and the count setter turns a negative value into
        ' 0 before encryption.
        Dim encryptedUsageTrackingEntry = New UsageTrackingEntry(timestamp, featureType) With {
                        .MaxNumberOfBookedLicenses = maxNumberOfBookedLicenses,
                        .FeatureUserIdentifiers = featureUserIdentifiers
                        }

        Return New EncryptedUsageTrackingEntry(id,
                                               _encryptor.Encrypt(encryptedUsageTrackingEntry),
                                               timestamp)
    End Function

    Private Function TimestampIsInPastMonth(timestamp As DateTime) As Boolean
        ' The year is compared first: with the period in January, a December timestamp of the
        ' previous year is past, while any timestamp in the same month is not.
        Return timestamp.Year < CurrentYear OrElse (timestamp.Year = CurrentYear AndAlso timestamp.Month < CurrentMonth)
    End Function

    Private Function TimestampIsInFutureMonthOrYear(timestamp As DateTime) As Boolean
        Return timestamp.Year > CurrentYear OrElse (timestamp.Year = CurrentYear AndAlso timestamp.Month > CurrentMonth)
    End Function

End Class
