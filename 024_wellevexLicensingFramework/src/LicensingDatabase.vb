Imports System.Text
Imports VellaTo
Imports wellevex.Serializer
Imports wellevex.Tracing
Imports wellevex.Versioning

''' <summary>
''' The licensing store on the LicensingData and StatisticsData tables. Rows 1 to 5 are the ones
''' the server wizard creates (activation key as UTF-16 JSON, encrypted licensing state, encrypted
''' deleted serial numbers, protobuf pay-per-use limits, protobuf proxy settings); row 6 holds the
''' encrypted license keys and row 7 the peer system identifier as UTF-16 text. Values are loaded
''' once on ConnectAsync and written back on every change.
''' </summary>
Public Class LicensingDatabase
    Implements ILicensingDatabase

    Private Const ActivationCodeID As Integer = 1
    Private Const LicensingStateID As Integer = 2
    Private Const DeletedKeysID As Integer = 3
    Private Const PayPerUseLicenseLimitsID As Integer = 4
    Private Const ProxyConfigurationID As Integer = 5
    Private Const LicenseKeysID As Integer = 6
    Private Const PeerSystemIdentifierID As Integer = 7

    Private Trace As New Trace(TraceFacilities.LicensingTraceFacility, TraceSwitches.LicensingTraceSwitch, AssemblyChecker.GetAssemblyVersion())
    Private ReadOnly _contextFactory As Func(Of LicensingDataContext)
    Private ReadOnly _hardwareReader As IHardwareReader
    Private ReadOnly _systemInformationReader As ISystemInformationReader
    Private ReadOnly _lock As New Object

    Private _keys As New List(Of Key)
    Private _deletedKeys As New ThreadsafeHashSet(Of Integer)
    Private _licensingState As LicensingState
    Private _activationKey As ActivationKey
    Private _payPerUseLicenseLimits As New LicenseQuantities
    Private _proxyConfiguration As New ProxyConfiguration
    Private _hardwareIdentifiers As HardwareIdentifiers
    Private _systemInformation As SystemInformation
    Private _databaseState As DatabaseState = DatabaseState.Undefined

    Public Event DatabaseStateChanged As EventHandler(Of DatabaseStateChangeEventArgs) Implements ILicensingDatabase.DatabaseStateChanged

    Public Sub New(contextFactory As Func(Of LicensingDataContext), hardwareReader As IHardwareReader,
                   systemInformationReader As ISystemInformationReader, usageTracker As UsageTracker)
        _contextFactory = contextFactory
        _hardwareReader = hardwareReader
        _systemInformationReader = systemInformationReader
        Me.UsageTracker = usageTracker
        usageTracker.Cache.Database = Me
        Trace.Head = "LicensingDatabase: "
    End Sub

    Public ReadOnly Property UsageTracker As UsageTracker Implements ILicensingDatabase.UsageTracker

    Public ReadOnly Property DatabaseState As DatabaseState Implements ILicensingDatabase.DatabaseState
        Get
            Return _databaseState
        End Get
    End Property

    Public ReadOnly Property CurrentActivationKey As ActivationKey Implements ILicensingDatabase.CurrentActivationKey
        Get
            Return _activationKey
        End Get
    End Property

    Public ReadOnly Property CurrentHardwareIdentifiers As HardwareIdentifiers Implements ILicensingDatabase.CurrentHardwareIdentifiers
        Get
            Return _hardwareIdentifiers
        End Get
    End Property

    Public ReadOnly Property CurrentSystemInformation As SystemInformation Implements ILicensingDatabase.CurrentSystemInformation
        Get
            Return _systemInformation
        End Get
    End Property

    Public ReadOnly Property DeletedKeys As IEnumerable(Of Integer) Implements ILicensingDatabase.DeletedKeys
        Get
            Return _deletedKeys.ToList()
        End Get
    End Property

    Public ReadOnly Property LicensingState As LicensingState Implements ILicensingDatabase.LicensingState
        Get
            Return _licensingState
        End Get
    End Property

    Public ReadOnly Property ServerKey As FeatureLicenseKey Implements ILicensingDatabase.ServerKey
        Get
            Return FeatureLicenseKeys().FirstOrDefault(Function(key) key.IsServerKey)
        End Get
    End Property

    Public ReadOnly Property PayPerUseLicenseLimits As LicenseQuantities Implements ILicensingDatabase.PayPerUseLicenseLimits
        Get
            Return _payPerUseLicenseLimits
        End Get
    End Property

    Public ReadOnly Property ProxyConfiguration As ProxyConfiguration Implements ILicensingDatabase.ProxyConfiguration
        Get
            Return _proxyConfiguration
        End Get
    End Property

    ''' <summary>
    ''' Migrates the tables, loads every row and the usage tracking cache, then reports Online;
    ''' any failure reports Offline.
    ''' </summary>
    Public Function ConnectAsync() As Task Implements ILicensingDatabase.ConnectAsync
        Return Task.Run(Sub()
                            Try
                                Using context = _contextFactory()
                                    context.Migrate()
                                End Using
                                Load()
                                UsageTracker.Cache.Load()
                                SetDatabaseState(DatabaseState.Online)
                            Catch ex As Exception
                                Trace.Error(ex)
                                SetDatabaseState(DatabaseState.Offline)
                            End Try
                        End Sub)
    End Function

    Private Sub SetDatabaseState(state As DatabaseState)
        _databaseState = state
        RaiseEvent DatabaseStateChanged(Me, New DatabaseStateChangeEventArgs With {.State = state})
    End Sub

    Private Sub Load()
        Dim rows As Dictionary(Of Integer, Byte())
        Using context = _contextFactory()
            rows = context.LicensingData.ToDictionary(Function(row) row.ID, Function(row) row.Data)
        End Using
        Dim data As Byte() = Nothing
        Dim encryptor As New ObjectEncryptor

        ' A state row that can't be read marks the database corrupt; a missing one starts a new state.
        Dim state As LicensingState = Nothing
        If rows.TryGetValue(LicensingStateID, data) Then
            state = encryptor.Decrypt(Of LicensingState)(data)
            If state Is Nothing Then
                Trace.Error("Licensing state can NOT be read.")
                state = New LicensingState(ServerType.CCSERVER, Mode.KeyUsage) With {.DatabaseBecameCorruptAt = ServerTime.Now}
            End If
        Else
            state = New LicensingState(ServerType.CCSERVER, Mode.KeyUsage)
        End If
        If _licensingState IsNot Nothing Then RemoveHandler _licensingState.ValidStateChanged, AddressOf LicensingState_ValidStateChanged
        _licensingState = state
        AddHandler _licensingState.ValidStateChanged, AddressOf LicensingState_ValidStateChanged

        _activationKey = If(rows.TryGetValue(ActivationCodeID, data), New ActivationKeyDecryptor().Decrypt(Encoding.Unicode.GetString(data)), Nothing)
        _deletedKeys = If(If(rows.TryGetValue(DeletedKeysID, data), encryptor.Decrypt(Of ThreadsafeHashSet(Of Integer))(data), Nothing), New ThreadsafeHashSet(Of Integer))
        _keys = If(If(rows.TryGetValue(LicenseKeysID, data), encryptor.Decrypt(Of List(Of Key))(data), Nothing), New List(Of Key))
        _payPerUseLicenseLimits = If(rows.TryGetValue(PayPerUseLicenseLimitsID, data), ProtoBufSerializer.Deserialize(Of LicenseQuantities)(data), New LicenseQuantities)
        _proxyConfiguration = If(rows.TryGetValue(ProxyConfigurationID, data), ProtoBufSerializer.Deserialize(Of ProxyConfiguration)(data), New ProxyConfiguration)
        If rows.TryGetValue(PeerSystemIdentifierID, data) Then UsageTracker.PeerSystemIdentifier = Encoding.Unicode.GetString(data)

        _hardwareIdentifiers = _hardwareReader.Read()
        _systemInformation = _systemInformationReader.Read()
        Trace.Info("Loaded ", _licensingState, ", ", _keys.Count, " keys, ", _activationKey)
    End Sub

    Private Sub LicensingState_ValidStateChanged(sender As Object, e As ValidStateChangedEventArgs)
        Try
            UpdateAndSaveLicensingState()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the row or replaces its data. Exceptions reach the caller.
    ''' </summary>
    Private Sub SaveRow(id As Integer, data As Byte())
        SyncLock _lock
            Using context = _contextFactory()
                Dim row = context.LicensingData.Find(id)
                If row Is Nothing Then
                    context.LicensingData.Add(New LicensingData With {.ID = id, .Data = data})
                Else
                    row.Data = data
                End If
                context.SaveChanges()
            End Using
        End SyncLock
    End Sub

    Private Sub SaveKeys()
        SaveRow(LicenseKeysID, New ObjectEncryptor().Encrypt(_keys))
        SaveRow(DeletedKeysID, New ObjectEncryptor().Encrypt(_deletedKeys))
    End Sub

    ''' <summary>
    ''' LastUpdate only moves forward, so a clock set back stays visible to SystemTimeIsValid.
    ''' </summary>
    Public Sub UpdateAndSaveLicensingState() Implements ILicensingDatabase.UpdateAndSaveLicensingState
        If ServerTime.Now > _licensingState.LastUpdate Then _licensingState.LastUpdate = ServerTime.Now
        SaveRow(LicensingStateID, New ObjectEncryptor().Encrypt(_licensingState))
    End Sub

    ''' <summary>
    ''' Reads hardware and system information anew; hardware that no longer matches the activation
    ''' key starts the hardware grace period.
    ''' </summary>
    Public Sub UpdateHardwareAndLicensingState() Implements ILicensingDatabase.UpdateHardwareAndLicensingState
        _hardwareIdentifiers = _hardwareReader.Read()
        _systemInformation = _systemInformationReader.Read()
        If _activationKey IsNot Nothing AndAlso Not _activationKey.HardwareIdentifiersMatch(_hardwareIdentifiers) Then
            _licensingState.HardwareState.SetToNotValid()
        End If
        UpdateAndSaveLicensingState()
    End Sub

    Public Function GetLicensingStateLastUpdate() As Date Implements ILicensingDatabase.GetLicensingStateLastUpdate
        Return _licensingState.LastUpdate
    End Function

    Public Sub UpdateAndSaveLicensingStateLastUpdate(timestamp As Date) Implements ILicensingDatabase.UpdateAndSaveLicensingStateLastUpdate
        If timestamp > _licensingState.LastUpdate Then _licensingState.LastUpdate = timestamp
        SaveRow(LicensingStateID, New ObjectEncryptor().Encrypt(_licensingState))
    End Sub

    ''' <summary>
    ''' Takes only a key whose signature verifies; its mode, states and key states then replace the
    ''' stored ones.
    ''' </summary>
    Public Function ApplyActivationKey(activationKey As String) As ApplyActivationKeyResult Implements ILicensingDatabase.ApplyActivationKey
        Dim key = New ActivationKeyDecryptor().Decrypt(activationKey)
        If key Is Nothing Then Return ApplyActivationKeyResult.KeyInvalid
        If _activationKey IsNot Nothing Then
            If key.SerialNumber = _activationKey.SerialNumber Then Return ApplyActivationKeyResult.KeyIsAlreadyInUse
            If key.CreationDate < _activationKey.CreationDate Then Return ApplyActivationKeyResult.KeyIsTooOld
        End If
        If Not key.HardwareIdentifiersMatch(_hardwareIdentifiers) Then Return ApplyActivationKeyResult.KeyWithInvalidHardware
        If Not _licensingState.SystemTimeIsValid() AndAlso Not key.RepairInvalidSystemTime Then Return ApplyActivationKeyResult.SystemTimeInvalid
        If _licensingState.DatabaseIsCorrupt() AndAlso Not key.RepairDatabase Then Return ApplyActivationKeyResult.DatabaseIsCorrupted

        With _licensingState
            .Mode = key.Mode
            .ServerType = key.ServerType
            .SystemActivatedForVersion = key.SystemActivatedForVersion
            .WarrantyPeriodStart = key.WarrantyPeriodStart
            .ExpiresAtDate = key.ActivationExpiresAtDate
            .SystemIsDisabled = key.SystemIsDisabled
            .Keys = key.ActivatedKeys
            .HardwareState.Reset()
            If key.ResetVersionActivationState Then .VersionActivationState.Reset()
            If key.ResetSUSState Then .SUSState.Reset()
            If key.RepairInvalidSystemTime Then .LastUpdate = ServerTime.Now
            If key.RepairDatabase Then .DatabaseBecameCorruptAt = Date.MinValue
        End With
        For Each licenseKey In _keys.OfType(Of LicenseKey)()
            Dim state As LicenseKeyState = Nothing
            Dim states = If(TypeOf licenseKey Is FeatureLicenseKey, key.FeatureLicenseKeyStates, key.PackageLicenseKeyStates)
            If states.TryGetValue(licenseKey.SerialNumber, state) Then licenseKey.ApplyKeyState(state)
            licenseKey.IsActivated = key.ActivatedKeys.Contains(licenseKey.SerialNumber)
        Next
        For Each susKey In _keys.OfType(Of SUSKey)()
            Dim state As KeyState = Nothing
            Dim states = If(TypeOf susKey Is FeatureSUSKey, key.FeatureSUSKeyStates, key.PackageSUSKeyStates)
            If states.TryGetValue(susKey.SerialNumber, state) Then susKey.ApplyKeyState(state)
            susKey.IsActivated = key.ActivatedKeys.Contains(susKey.SerialNumber)
        Next
        Try
            SaveRow(ActivationCodeID, Encoding.Unicode.GetBytes(activationKey))
            SaveKeys()
            UpdateAndSaveLicensingState()
        Catch ex As Exception
            Trace.Error(ex)
            Return ApplyActivationKeyResult.DatabaseAccessFailed
        End Try
        _activationKey = key
        Return ApplyActivationKeyResult.AddedSuccessfully
    End Function

    Public Function AddLicenseCode(licenseCode As String) As AddLicenseCodeResult Implements ILicensingDatabase.AddLicenseCode
        Dim key = New KeyDecryptor().Decrypt(licenseCode)
        If key Is Nothing Then Return AddLicenseCodeResult.KeyInvalid
        If key.IsDisabled Then Return AddLicenseCodeResult.KeyDisabled
        If _keys.Any(Function(k) k.SerialNumber = key.SerialNumber) Then Return AddLicenseCodeResult.KeyAlreadyAdded
        If Not key.IsServerKey AndAlso ServerKey Is Nothing Then Return AddLicenseCodeResult.ServerKeyDoesNotExist

        Dim reAdded = _deletedKeys.Remove(key.SerialNumber)
        key.DateApplied = ServerTime.Now
        _keys.Add(key)
        Try
            SaveKeys()
        Catch ex As Exception
            Trace.Error(ex)
            _keys.Remove(key)
            If reAdded Then _deletedKeys.Add(key.SerialNumber)
            Return AddLicenseCodeResult.DatabaseAccessFailed
        End Try
        Return If(reAdded, AddLicenseCodeResult.ReAddedSuccessfully, AddLicenseCodeResult.AddedSuccessfully)
    End Function

    ''' <summary>
    ''' The serial number is kept in the deleted keys, which activation requests report.
    ''' </summary>
    Public Function DeleteLicenseKey(serialNumber As Integer) As DeleteLicenseCodeResult Implements ILicensingDatabase.DeleteLicenseKey
        Dim key = _keys.FirstOrDefault(Function(k) k.SerialNumber = serialNumber)
        If key Is Nothing Then Return DeleteLicenseCodeResult.KeyDoesNotExist
        _keys.Remove(key)
        _deletedKeys.Add(serialNumber)
        Try
            SaveKeys()
        Catch ex As Exception
            Trace.Error(ex)
            _keys.Add(key)
            _deletedKeys.Remove(serialNumber)
            Return DeleteLicenseCodeResult.DatabaseAccessFailed
        End Try
        Return DeleteLicenseCodeResult.DeletedSuccessfully
    End Function

    Public Function FeatureLicenseKeys() As IEnumerable(Of FeatureLicenseKey) Implements ILicensingDatabase.FeatureLicenseKeys
        Return _keys.OfType(Of FeatureLicenseKey)().ToList()
    End Function

    Public Function FeatureSUSKeys() As IEnumerable(Of FeatureSUSKey) Implements ILicensingDatabase.FeatureSUSKeys
        Return _keys.OfType(Of FeatureSUSKey)().ToList()
    End Function

    Public Function PackageLicenseKeys() As IEnumerable(Of PackageLicenseKey) Implements ILicensingDatabase.PackageLicenseKeys
        Return _keys.OfType(Of PackageLicenseKey)().ToList()
    End Function

    Public Function PackageSUSKeys() As IEnumerable(Of PackageSUSKey) Implements ILicensingDatabase.PackageSUSKeys
        Return _keys.OfType(Of PackageSUSKey)().ToList()
    End Function

    Public Sub AddOrUpdatePayPerUseLicenseLimits(licenseLimits As LicenseQuantities) Implements ILicensingDatabase.AddOrUpdatePayPerUseLicenseLimits
        SaveRow(PayPerUseLicenseLimitsID, ProtoBufSerializer.Serialize(Of LicenseQuantities)(licenseLimits))
        _payPerUseLicenseLimits = licenseLimits
    End Sub

    Public Sub AddOrUpdateProxyConfiguration(proxyConfiguration As ProxyConfiguration) Implements ILicensingDatabase.AddOrUpdateProxyConfiguration
        SaveRow(ProxyConfigurationID, ProtoBufSerializer.Serialize(Of ProxyConfiguration)(proxyConfiguration))
        _proxyConfiguration = proxyConfiguration
    End Sub

    Public Sub AddOrUpdatePeerSystemIdentifier(peerSystemIdentifier As String) Implements ILicensingDatabase.AddOrUpdatePeerSystemIdentifier
        SaveRow(PeerSystemIdentifierID, Encoding.Unicode.GetBytes(If(peerSystemIdentifier, "")))
    End Sub

    Public Function GetMaxNumberOfBookedLicenses() As IEnumerable(Of KeyValuePair(Of FeatureType, Integer)) Implements ILicensingDatabase.GetMaxNumberOfBookedLicenses
        Return Licensing.FeatureTypes().Select(Function(featureType) New KeyValuePair(Of FeatureType, Integer)(featureType, UsageTracker.Cache.GetMaxNumberOfBookedLicenses(featureType))).ToList()
    End Function

    Public Function GetEncryptedUsageTrackingEntries(startDate As Date) As IEnumerable(Of EncryptedUsageTrackingEntry) Implements ILicensingDatabase.GetEncryptedUsageTrackingEntries
        Using context = _contextFactory()
            Return context.StatisticsData.Where(Function(entry) entry.Timestamp >= startDate).OrderBy(Function(entry) entry.Timestamp).ToList()
        End Using
    End Function

    Public Function GetEncryptedUsageTrackingEntries(currentMonth As Integer, currentYear As Integer) As IEnumerable(Of EncryptedUsageTrackingEntry) Implements ILicensingDatabase.GetEncryptedUsageTrackingEntries
        Dim first = New Date(currentYear, currentMonth, 1)
        Dim following = first.AddMonths(1)
        Using context = _contextFactory()
            Return context.StatisticsData.Where(Function(entry) entry.Timestamp >= first AndAlso entry.Timestamp < following).ToList()
        End Using
    End Function

    ''' <summary>
    ''' Id 0 inserts a new row, and the entry gets the Id the database gave it; any other Id
    ''' replaces that row.
    ''' </summary>
    Public Function TryUpdateEncryptedUsageTrackingEntry(encryptedUsageTrackingEntry As EncryptedUsageTrackingEntry) As Boolean Implements ILicensingDatabase.TryUpdateEncryptedUsageTrackingEntry
        Try
            SyncLock _lock
                Using context = _contextFactory()
                    If encryptedUsageTrackingEntry.Id = 0 Then
                        context.StatisticsData.Add(encryptedUsageTrackingEntry)
                    Else
                        context.StatisticsData.Update(encryptedUsageTrackingEntry)
                    End If
                    Return context.SaveChanges() > 0
                End Using
            End SyncLock
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    Public Function RemoveEncryptedUsageTrackingEntries(startDate As Date) As RemoveEncryptedUsageTrackingEntriesResult Implements ILicensingDatabase.RemoveEncryptedUsageTrackingEntries
        Try
            SyncLock _lock
                Using context = _contextFactory()
                    Dim entries = context.StatisticsData.Where(Function(entry) entry.Timestamp >= startDate).ToList()
                    If Not entries.Any() Then Return RemoveEncryptedUsageTrackingEntriesResult.NothingToBeRemoved
                    context.StatisticsData.RemoveRange(entries)
                    context.SaveChanges()
                End Using
            End SyncLock
            Return RemoveEncryptedUsageTrackingEntriesResult.RemovedSuccessfully
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return RemoveEncryptedUsageTrackingEntriesResult.DatabaseAccessFailed
    End Function

End Class
