' Keeps license totals for features in step with the keys and activation key held by a licensing
' database, and exposes booking, proxy settings, license codes and activation keys to callers.
' Public mutators, the database's state-change event and a four-hour timer each lead into Update,
' which rebuilds the key aggregator and pay-per-use totals, then the system identifier and
' customer, in that order. Mutators that fail, and the state event for a state other than Online,
' skip Update. On each tick the timer also runs HandleAutomaticActivation, which asks an
' activation webservice whether to activate, builds an encrypted JSON activation request and
' applies the key it gets back. Most members catch exceptions, trace them and return False,
' Nothing or an Undefined result instead of throwing.
Imports VellaTo
Imports Microsoft.EntityFrameworkCore
Imports Newtonsoft.Json
Imports ProtoBuf
Imports wellevex.CoreLib
Imports wellevex.DataFlow
Imports wellevex.Util
Imports wellevex.Serializer
Imports wellevex.Tracing
Imports wellevex.Versioning

<ProtoContract, ProtoSerializeInheritedAsBase>
Public Class Licensing
    Inherits LicensingBase
    Implements IFeatureUsageManager

    Private Const CurrentActivationRequestVersion As Integer = 1

    ''' <summary>
    ''' Compared with TimeSpan.Days, which counts whole days only, so a check made at 09:00 allows
    ''' the next one at 09:00 the following day, not after midnight.
    ''' </summary>
    Private Const _daysElapsingBeforeAutomaticActivationIsChecked As Integer = 1
    ''' <summary>
    ''' Starts at Date.MinValue so the first timer tick always passes the daily gate. It is set
    ''' before the serial number and server key tests, so a check that exits on those tests still
    ''' uses up that day's check.
    ''' </summary>
    Private _lastDateAutomaticActivationWasChecked As Date

    ''' <summary>
    ''' Declared WithEvents so _database_DatabaseStateChanged is hooked to this database as soon as
    ''' the constructor assigns the field.
    ''' </summary>
    Private WithEvents _database As ILicensingDatabase
    Private _updateTimerActionBlock As ITimerTriggeredActionBlock
    ''' <summary>
    ''' Called once for each automatic activation attempt; the client it returns is disposed by the
    ''' Using block in HandleAutomaticActivation.
    ''' </summary>
    Private _activationClientFactory As Func(Of IActivationClient)
    Public ReadOnly ReleaseInformation As ReleaseInformation
    Public ReadOnly CurrentVersion As Version

    Public Property PeerSystemIdentifier As String
        Get
            ' Reads straight from the usage tracker; this class keeps no copy of its own, so the
            ' getter and the tracker cannot disagree.
            Return _database.UsageTracker.PeerSystemIdentifier
        End Get
        Set(value As String)
            Try
                Trace.Info("Set PeerSystemIdentifier to -> ", value)
                ' Writes to the tracker and the database only when the value changes, so setting
                ' the same identifier again costs no database write. Any exception is traced and
                ' swallowed, so the setter never throws.
                If value <> _database.UsageTracker.PeerSystemIdentifier Then
                    _database.UsageTracker.PeerSystemIdentifier = value
                    _database.AddOrUpdatePeerSystemIdentifier(value)
                End If
            Catch ex As Exception
                Trace.[Error](ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The copy a client reads from MSG_Licensing (the server's licensing as the message carries it);
    ''' like LicensingBase's, for deserialization.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Order matters here: features are registered before the database is attached, and the tracker
    ''' is linked to this object before the connection starts. The timer is configured and started
    ''' before the activation client factory is stored.
    ''' </summary>
    Public Sub New(releaseInformation As ReleaseInformation,
                   database As ILicensingDatabase,
                   updateTimerActionBlock As ITimerTriggeredActionBlock,
                   activationClientFactory As Func(Of IActivationClient))
        MyBase.New(releaseInformation)
        ' Only the timer block is checked up front; a null one fails here before any other state
        ' is built.
        If updateTimerActionBlock Is Nothing Then Throw New ArgumentNullException(NameOf(updateTimerActionBlock))
        Me.ReleaseInformation = releaseInformation
        CurrentVersion = releaseInformation.GetCurrentVersion()

        PackageContentManager = New PackageContentManager(PackageMappings.Mappings)
        _featureUsageManager = New FeatureUsageManager
        ' Registers every FeatureType enum member under its own ToString name (a member X becomes
        ' "X"), so every feature exists before any key or limit has been loaded.
        UpdateFeatures(FeatureTypes().Select(Function(feature) New KeyValuePair(Of FeatureType, String)(feature, feature.ToString())))
        _database = database
        ' Hands the tracker this object, whose IFeatureUsageManager members forward to the inner
        ' manager with their own exception handling.
        _database.UsageTracker.FeatureUsageManager = Me
        ' Runs the connection on the thread pool without waiting, so the constructor returns
        ' before the database is online. The first real Update comes from the DatabaseStateChanged
        ' handler once the database reports Online.
        Task.Run(Function() _database?.ConnectAsync())

        _updateTimerActionBlock = updateTimerActionBlock
        ' The trace is set before InitializeUpdateTimerActionBlock starts the timer, so the first
        ' tick already logs with the "Update: " head.
        _updateTimerActionBlock.Trace = New Trace(TraceFacilities.LicensingTraceFacility, TraceSwitches.LicensingTraceSwitch, AssemblyChecker.GetAssemblyVersion())
        _updateTimerActionBlock.Trace.Head = "Update: "
        InitializeUpdateTimerActionBlock()

        _activationClientFactory = activationClientFactory
        _lastDateAutomaticActivationWasChecked = Date.MinValue
    End Sub

    Private Sub InitializeUpdateTimerActionBlock()
        ' Update runs before HandleAutomaticActivation so the activation check sees fresh totals,
        ' identifier and customer. Because HandleAutomaticActivation is an Async Sub, the action
        ' returns at its first Await and the rest runs in the background.
        _updateTimerActionBlock.Action =
        Sub()
            Trace.Info("Update triggered by timer")
            Update()
            HandleAutomaticActivation()
        End Sub
        ' Four hours is 14,400,000 milliseconds between timer-driven updates.
        _updateTimerActionBlock.Interval = TimeSpan.FromHours(4).TotalMilliseconds
        _updateTimerActionBlock.StartTimer()
    End Sub

    Friend Shared Function FeatureTypes() As IEnumerable(Of FeatureType)
        ' Lists every value defined on the enum, which is the set the constructor registers as
        ' features.
        Return [Enum].GetValues(GetType(FeatureType)).Cast(Of FeatureType)
    End Function

    Public ReadOnly Property Feature(featureType As FeatureType) As Feature
        Get
            Return MyBase.Feature(featureType)
        End Get
    End Property

    Public ReadOnly Property Features As IEnumerable(Of Feature)
        Get
            Return MyBase.Features
        End Get
    End Property

    Public ReadOnly Property PayPerUseLicenseLimits As LicenseQuantities
        Get
            Return _database.PayPerUseLicenseLimits
        End Get
    End Property

    ''' <summary>
    ''' The interface member is private so that only the public Features property shows on the
    ''' class; both return the same base collection.
    ''' </summary>
    Private ReadOnly Property FeatureUsageManagerFeatures As IEnumerable(Of Feature) Implements IFeatureUsageManager.Features
        Get
            Return Features
        End Get
    End Property

    ''' <summary>
    ''' Errors from the inner manager are traced and not passed to the caller, so a failed update
    ''' leaves the earlier feature list in place.
    ''' </summary>
    Public Sub UpdateFeatures(features As IEnumerable(Of KeyValuePair(Of FeatureType, String))) Implements IFeatureUsageManager.UpdateFeatures
        Try
            FeatureUsageManager.UpdateFeatures(features)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Public Function RequestLicense(featureType As FeatureType, featureUser As FeatureUser) As Boolean Implements IFeatureUsageManager.RequestLicense
        Try
            ' Returns False when there is no inner manager or when the request throws, so callers
            ' treat any failure as a denied license.
            Return FeatureUsageManager IsNot Nothing AndAlso FeatureUsageManager.RequestLicense(featureType, featureUser)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
        Return False
    End Function

    Public Sub ReleaseLicenseAndCancelRequest(featureType As FeatureType, featureUser As FeatureUser) Implements IFeatureUsageManager.ReleaseLicenseAndCancelRequest
        Try
            ' Exceptions are traced and swallowed, so a release that fails is not reported to the
            ' caller.
            FeatureUsageManager.ReleaseLicenseAndCancelRequest(featureType, featureUser)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Public Sub EnableProxy(ByVal proxyName As String, ByVal proxyPort As Integer)
        ' Changes the in-memory configuration first and then saves that same object. Both steps
        ' are needed: without the second, the change would not reach the database.
        _database.ProxyConfiguration.Enable(proxyName, proxyPort)
        _database.AddOrUpdateProxyConfiguration(_database.ProxyConfiguration)
    End Sub

    Public Sub DisableProxy()
        ' Same order as EnableProxy: change the configuration in memory, then save it.
        _database.ProxyConfiguration.Disable()
        _database.AddOrUpdateProxyConfiguration(_database.ProxyConfiguration)
    End Sub

    Public ReadOnly Property ProxyConfiguration As ProxyConfiguration
        Get
            Return _database.ProxyConfiguration
        End Get
    End Property

    ''' <summary>
    ''' Each step has its own Try, so a failure in one step is traced and the later steps still run.
    ''' The aggregator comes first and the pay-per-use totals after it; in a given mode only one of
    ''' the two sets the license totals.
    ''' </summary>
    Private Sub Update()
        Try
            Trace.Info("Update")
            Dim updateStartTime As Date = ServerTime.Now
            UpdateKeyAggregator()
            UpdateNumberOfLicensesForPayPerUseMode()
            UpdateSystemIdentifier()
            UpdateCustomer()
            Trace.Info(LicensingState)
            Trace.Info("Updated (", (ServerTime.Now - updateStartTime).Milliseconds, " ms)")
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Private Sub UpdateKeyAggregator()
        Try
            Trace.Info("Start key aggregator update.")
            ' A new aggregator is built on every update, even outside KeyUsage mode, so in
            ' pay-per-use mode the stored aggregator holds no keys. If LicensingState is Nothing,
            ' reading its Mode throws, and the previous KeyAggregator is kept because the
            ' assignment below is skipped.
            Dim aggregator As New KeyAggregator(CurrentMajorVersion, ReleaseDate, LicensingState, PackageContentManager)
            If LicensingState.Mode = Mode.KeyUsage Then
                aggregator.AddFeatureLicenseKeys(_database.FeatureLicenseKeys())
                aggregator.AddPackageLicenseKeys(_database.PackageLicenseKeys)
                aggregator.AddFeatureSUSKeys(_database.FeatureSUSKeys())
                aggregator.AddPackageSUSKeys(_database.PackageSUSKeys)
                ' Keys are added first, then aggregated. Only after that are the license
                ' quantities read and passed to the manager, followed by the version-activation
                ' and SUS states.
                aggregator.AggregateKeys()
                Me.FeatureUsageManager.UpdateTotalNumberOfLicenses(aggregator.GetLicenseQuantities)
                aggregator.UpdateVersionActivationState()
                aggregator.UpdateSusState()
            End If
            Me.KeyAggregator = aggregator
            Trace.Info("Key aggregator updated successfully.")
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Private Sub UpdateNumberOfLicensesForPayPerUseMode()
        Try
            ' Runs in pay-per-use mode only; in key usage mode the totals come from the aggregator
            ' instead.
            If Not LicensingState.Mode = Mode.PayPerUse Then Exit Sub
            Dim activationExpiryDate As Date = _database.CurrentActivationKey.ActivationExpiresAtDate
            Dim systemIsDisabled As Boolean = _database.CurrentActivationKey.SystemIsDisabled

            ' Expired means strictly later than the expiry date, so a check at exactly the expiry
            ' moment still grants the limits. A disabled system gets zero whatever the date. Both
            ' operands of Or are always evaluated, which is harmless here.
            If ServerTime.Now.CompareTo(activationExpiryDate) > 0 Or systemIsDisabled Then
                Trace.Info(If(systemIsDisabled, "System is Disabled. Set total number of licenses to zero", "Activation Expired. Set total number of licenses to zero"))
                ' An empty LicenseQuantities sets every feature total to zero.
                FeatureUsageManager.UpdateTotalNumberOfLicenses(New LicenseQuantities)
            Else
                FeatureUsageManager.UpdateTotalNumberOfLicenses(_database.PayPerUseLicenseLimits)
            End If
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' There is no Try here, so an error from saving the limits reaches the caller. A saved value
    ''' is followed by a full Update, so the new limits take effect at once. A Nothing value is
    ''' traced with an empty count.
    ''' </summary>
    Public Sub SetPayPerUseLicenseLimits(ByVal licenseLimits As LicenseQuantities)
        Trace.Info("Setting pay per use license limits (", licenseLimits?.Count, ")")
        _database.AddOrUpdatePayPerUseLicenseLimits(licenseLimits)
        Update()
    End Sub

    Public Function AddLicenseCode(licenseCode As String) As AddLicenseCodeResult
        Try
            Dim result As AddLicenseCodeResult = _database.AddLicenseCode(licenseCode)
            ' Both the first add and a re-add lead to an Update; any other result is traced and
            ' returned unchanged. An exception returns Undefined.
            If result = AddLicenseCodeResult.AddedSuccessfully OrElse result = AddLicenseCodeResult.ReAddedSuccessfully Then
                Trace.Info("Update after license code ", licenseCode, " successfully (re-)added.")
                Update()
            Else
                Trace.Info("Adding license code ", licenseCode, " faild, reason: ", result)
            End If
            Return result
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
        Return AddLicenseCodeResult.Undefined
    End Function

    Public Function AddActivationKey(activationKey As String) As ApplyActivationKeyResult
        Try
            Dim result As ApplyActivationKeyResult = _database.ApplyActivationKey(activationKey)
            ' Only AddedSuccessfully leads to an Update. Other results are traced together with
            ' the current activation key's system identifier and returned unchanged.
            If result = ApplyActivationKeyResult.AddedSuccessfully Then
                Trace.Info("Update after activation key ", activationKey, " successfully added.")
                Update()
            Else
                Trace.Info("Could not add ActivationKey to MyCCSystem with identifier: """, _database.CurrentActivationKey.SystemIdentifier, """ Reason: """, result, """")
            End If
            Return result
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
        Return ApplyActivationKeyResult.Undefined
    End Function

    Public Function DeleteLicenseCode(serialNumber As Integer) As DeleteLicenseCodeResult
        Try
            Dim result As DeleteLicenseCodeResult = _database.DeleteLicenseKey(serialNumber)
            ' Update runs only after a successful delete, so the deleted key drops out of the
            ' totals right away.
            If result = DeleteLicenseCodeResult.DeletedSuccessfully Then
                Trace.Info("Update after key with serial number ", serialNumber, " deleted.")
                Update()
            End If
            Return result
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
        Return DeleteLicenseCodeResult.Undefined
    End Function

    Public Function IsFullyLicensed() As Boolean
        Try
            ' In pay-per-use mode GetLastLicensedVersion returns the current version, so this is
            ' always True there. If that call fails it returns Nothing, and comparing a Version
            ' with Nothing gives False.
            Dim result As Boolean = ReleaseInformation.GetCurrentVersion() = GetLastLicensedVersion()
            If result Then Trace.Info("Current version ", ReleaseInformation.GetCurrentVersion(), " is fully licensed.") Else Trace.Info("Current version ", ReleaseInformation.GetCurrentVersion(), " is NOT fully licensed.")
            Return result
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
        Return False
    End Function

    Public Function GetLastLicensedVersion() As Version
        Try
            ' Pay-per-use licenses the current version by definition. Key usage asks the
            ' aggregator, and if KeyAggregator is still Nothing the exception is traced and
            ' Nothing is returned.
            If LicensingState.Mode = Mode.PayPerUse Then Return ReleaseInformation.GetCurrentVersion()
            Return KeyAggregator.GetLastLicensedVersion(ReleaseInformation)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
        Return Nothing
    End Function

    Public Event FeatureBooked As EventHandler(Of FeatureUsageChangedEventArgs) Implements IFeatureUsageManager.FeatureBooked
    Public Event FeatureUnbooked As EventHandler(Of FeatureUsageChangedEventArgs) Implements IFeatureUsageManager.FeatureUnbooked
    Public Event DatabaseStateChanged As EventHandler(Of DatabaseStateChangeEventArgs)

    ''' <summary>
    ''' Raises the event again with this object as sender and new args carrying the same feature and
    ''' user, so subscribers never see the inner manager.
    ''' </summary>
    Private Sub FeatureUsageManager_FeatureBooked(ByVal sender As Object, ByVal e As FeatureUsageChangedEventArgs) Handles _featureUsageManager.FeatureBooked
        Try
            RaiseEvent FeatureBooked(Me, New FeatureUsageChangedEventArgs(e.Feature, e.FeatureUser))
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Private Sub FeatureUsageManager_FeatureUnbooked(ByVal sender As Object, ByVal e As FeatureUsageChangedEventArgs) Handles _featureUsageManager.FeatureUnbooked
        Try
            RaiseEvent FeatureUnbooked(Me, New FeatureUsageChangedEventArgs(e.Feature, e.FeatureUser))
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' When the database comes Online, LicensingState is taken from it only if still unset, so a
    ''' state that is already present is kept. The following Update is what first fills the
    ''' aggregator and totals after the constructor's background connect. Every state change, online
    ''' or not, is passed on to subscribers.
    ''' </summary>
    Private Sub _database_DatabaseStateChanged(sender As Object, e As DatabaseStateChangeEventArgs) Handles _database.DatabaseStateChanged
        Try
            If e.State = DatabaseState.Online Then
                If LicensingState Is Nothing Then
                    LicensingState = _database.LicensingState
                    Trace.Info("Set LicensingState to -> ", _database.LicensingState)
                End If
                Update()
            End If
            ' Only the State is copied into the new args.
            RaiseEvent DatabaseStateChanged(Me, New DatabaseStateChangeEventArgs With {.State = e.State})
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' In key usage mode the identifier is built from the server key's serial number, or 0 when
    ''' there is no server key. In pay-per-use mode it is taken from the activation key, and a
    ''' missing or unreadable one falls back to serial 0 in KeyUsage mode. The inner Try makes sure
    ''' that fallback is still assigned and passed to the tracker.
    ''' </summary>
    Private Sub UpdateSystemIdentifier()
        Try
            Dim oldSystemIdentifier As SystemIdentifier = SystemIdentifier
            If LicensingState.Mode = Mode.KeyUsage Then
                Dim serialNumber As Integer = If(_database.ServerKey IsNot Nothing, _database.ServerKey.SerialNumber, 0)
                SystemIdentifier = New SystemIdentifier(serialNumber, Mode.KeyUsage)
            Else
                Try
                    If _database.CurrentActivationKey.SystemIdentifier IsNot Nothing Then
                        SystemIdentifier = _database.CurrentActivationKey.SystemIdentifier
                    Else
                        SystemIdentifier = New SystemIdentifier(0, Mode.KeyUsage)
                        Trace.Error("An system identifier being nothing in pay per use mode is NOT acceptable and is reset to ", SystemIdentifier.ToString(), ".")
                    End If
                Catch ex As Exception
                    Trace.Error(ex)
                    SystemIdentifier = New SystemIdentifier(0, Mode.KeyUsage)
                    Trace.Error("An indeterminate system identifier in pay per use mode is NOT acceptable and is reset to ", SystemIdentifier.ToString(), ".")
                End Try
            End If

            ' Whichever identifier was chosen above is passed on to the usage tracker.
            _database.UsageTracker.SystemIdentifier = SystemIdentifier
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub UpdateCustomer()
        Try
            ' Customer becomes Nothing when there is no activation key, and
            ' HandleAutomaticActivation later passes this value into the activation request.
            Customer = If(_database.CurrentActivationKey IsNot Nothing, _database.CurrentActivationKey.Customer, Nothing)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Function GetActivationClient() As IActivationClient
        ' Creates a new client on each call and routes it through the proxy only when one is in
        ' use; the caller owns the client and must dispose it.
        Dim client = _activationClientFactory()

        Dim licensingWebserviceHostName As String = _database.CurrentActivationKey.LicensingWebserviceHostName
        If _database.ProxyConfiguration.ProxyIsInUse Then
            client.UseHost(licensingWebserviceHostName, _database.ProxyConfiguration.ProxyHostName, _database.ProxyConfiguration.ProxyPort)
        Else
            client.UseHost(licensingWebserviceHostName)
        End If

        Return client
    End Function

    ''' <summary>
    ''' The checks run in a fixed order and the first one that fails decides the result; an offline
    ''' database with no customer, for example, returns DatabaseIsOffline. Missing system
    ''' information is only traced. After the checks, state is refreshed by Update and
    ''' UpdateHardwareAndLicensingState before the request takes its snapshot.
    ''' </summary>
    Public Function GetActivationRequestBytes(customer As Customer,
                                              activationReason As ActivationReason,
                                              requestedMode As Mode,
                                              requestingUser As UserInformation,
                                              Optional payPerUseServerType As ServerType = Nothing) As Tuple(Of Byte(), GetActivationRequestResult)
        Try
            If _database.DatabaseState <> DatabaseState.Online Then
                Trace.Error("License database is OFFLINE. Can not create an activation request.")
                Return New Tuple(Of Byte(), GetActivationRequestResult)(Nothing, GetActivationRequestResult.DatabaseIsOffline)
            End If

            If _database.CurrentHardwareIdentifiers Is Nothing Then
                Trace.Error("Current hardware identifiers is nothing. Activation request can NOT be created.")
                Return New Tuple(Of Byte(), GetActivationRequestResult)(Nothing, GetActivationRequestResult.HardwareRequired)
            End If

            If Me.LicensingState Is Nothing Then
                Trace.Error("Licensing state is nothing. Activation request can NOT be created.")
                Return New Tuple(Of Byte(), GetActivationRequestResult)(Nothing, GetActivationRequestResult.LicensingStateRequired)
            End If

            If customer Is Nothing Then
                Trace.Error("Customer is nothing. Activation request can NOT be created.")
                Return New Tuple(Of Byte(), GetActivationRequestResult)(Nothing, GetActivationRequestResult.CustomerRequired)
            End If

            If requestingUser Is Nothing Then
                Trace.Error("Requesting user is nothing. Activation request can NOT be created.")
                Return New Tuple(Of Byte(), GetActivationRequestResult)(Nothing, GetActivationRequestResult.RequestingUserRequired)
            End If

            ' Key usage requests need a server key that is not an evaluation key; pay-per-use
            ' requests skip this check.
            If requestedMode = Mode.KeyUsage AndAlso (_database.ServerKey Is Nothing OrElse _database.ServerKey.IsEvaluationKey()) Then
                Trace.Error("Server key is ", _database.ServerKey, ". Key usage mode requires non-evaluation server key. Activation request can NOT be created.")
                Return New Tuple(Of Byte(), GetActivationRequestResult)(Nothing, GetActivationRequestResult.NonEvalServerKeyRequired)
            End If

            If _database.CurrentSystemInformation Is Nothing Then
                Trace.Error("Current system information is nothing.")
            End If

            Trace.Info("Update just before activation request is created.")
            Update()

            ' Refreshes hardware and licensing state before they are read into the request. The
            ' null check on hardware identifiers above ran before this refresh.
            _database.UpdateHardwareAndLicensingState()

            Dim request As New ActivationRequest With {
                .RequestDate = ServerTime.Now,
                .ActivationReason = activationReason,
                .RequestedMode = requestedMode,
                .SystemVersion = ReleaseInformation.GetCurrentVersionNumber(),
                .Customer = customer,
                .LicensingState = LicensingState,
                .HardwareIdentifiers = _database.CurrentHardwareIdentifiers,
                .SystemInformation = _database.CurrentSystemInformation,
                .RequestingUser = requestingUser,
                .SystemIdentifier = SystemIdentifier,
                .CurrentActivationKey = _database.CurrentActivationKey,
                .ReleaseDate = ReleaseInformation.GetReleaseDate()
            }

            ' Key states and deleted keys are sent only for key usage requests. DeletedKeys is
            ' copied into a new HashSet, so any repeated serial numbers appear only once.
            If requestedMode = Mode.KeyUsage Then
                request.FeatureLicenseKeyStates = _database.FeatureLicenseKeys().Select(Function(entry) entry.GetKeyState()).ToList()
                request.FeatureSusKeyStates = _database.FeatureSUSKeys().Select(Function(entry) entry.GetKeyState()).ToList()
                request.PackageLicenseKeyStates = _database.PackageLicenseKeys().Select(Function(entry) entry.GetKeyState()).ToList()
                request.PackageSusKeyStates = _database.PackageSUSKeys().Select(Function(entry) entry.GetKeyState()).ToList()
                request.DeletedKeys = New HashSet(Of Integer)(_database.DeletedKeys)
            End If

            If requestedMode = Mode.PayPerUse Then
                ' The server type is set only for pay-per-use; when the caller leaves it out it is
                ' the enum's default value.
                request.RequestedPayPerUseServerType = payPerUseServerType
            End If

            ' Builds the detailed trace output only when the switch is verbose, so normal runs
            ' skip that work.
            If Trace.Switch.TraceVerbose Then
                Trace.Verbose(request.GetTraceString())
                Trace.Info(request)
            End If

            Dim encryptedBytes = New ObjectEncryptor().Encrypt(request)
            ' Both a null result and an empty array count as a failed encryption.
            If encryptedBytes Is Nothing OrElse Not encryptedBytes.Any() Then
                Return New Tuple(Of Byte(), GetActivationRequestResult)(Nothing, GetActivationRequestResult.CanNotBeEncrypted)
            End If

            Return New Tuple(Of Byte(), GetActivationRequestResult)(encryptedBytes, GetActivationRequestResult.Successfully)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        ' Reached only after an exception, which gives Undefined with no bytes.
        Return New Tuple(Of Byte(), GetActivationRequestResult)(Nothing, GetActivationRequestResult.Undefined)
    End Function

    Public Function GetActivationRequestJsonString(customer As Customer,
                                                   activationReason As ActivationReason,
                                                   requestedMode As Mode,
                                                   requestingUser As UserInformation,
                                                   Optional payPerUseServerType As ServerType = Nothing) As Tuple(Of String, GetActivationRequestResult)
        Try
            Trace.Info("Get activation request for ", customer,
                       " ", activationReason,
                       " ", requestedMode,
                       " by ", requestingUser, ".")
            Dim getActivationRequestBytesResult As Tuple(Of Byte(), GetActivationRequestResult) = GetActivationRequestBytes(customer,
                                                                                                                           activationReason,
                                                                                                                           requestedMode,
                                                                                                                           requestingUser,
                                                                                                                           payPerUseServerType)

            ' Any failure code from GetActivationRequestBytes is passed through as it is, with a
            ' Nothing string.
            If Not getActivationRequestBytesResult.Item2 = GetActivationRequestResult.Successfully Then Return New Tuple(Of String, GetActivationRequestResult)(Nothing, getActivationRequestBytesResult.Item2)

            Dim encryptedBytes As Byte() = getActivationRequestBytesResult.Item1
            ' The encrypted bytes travel as Base64 inside a JSON envelope that also carries the
            ' reason, the request version, the customer's text and the creation time.
            Dim encryptedActivationRequest As New EncryptedActivationRequest(
                "ActivationRequest",
                activationReason.ToString(),
                ActivationRequest.CurrentActivationRequestVersion,
                Convert.ToBase64String(encryptedBytes),
                customer.ToString(),
                ServerTime.Now)
            Dim jsonActivationRequestString As String = JsonConvert.SerializeObject(encryptedActivationRequest)

            If String.IsNullOrEmpty(jsonActivationRequestString) Then Return New Tuple(Of String, GetActivationRequestResult)(Nothing, GetActivationRequestResult.InvalidJsonString)

            Return New Tuple(Of String, GetActivationRequestResult)(jsonActivationRequestString, GetActivationRequestResult.Successfully)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        ' Here an exception gives InvalidJsonString, not the Undefined that
        ' GetActivationRequestBytes returns.
        Return New Tuple(Of String, GetActivationRequestResult)(Nothing, GetActivationRequestResult.InvalidJsonString)
    End Function

    Friend Function GetHardwareIdentifiers() As HardwareIdentifiers
        ' Returns the database's current value without refreshing it first, unlike
        ' GetActivationRequestBytes.
        Return _database.CurrentHardwareIdentifiers
    End Function

    Public Function GetMaxNumberOfBookedLicenses() As IEnumerable(Of KeyValuePair(Of FeatureType, Integer))
        Return _database.GetMaxNumberOfBookedLicenses()
    End Function

    Public Function GetEncryptedUsageTrackingEntries(startDate As Date) As IEnumerable(Of EncryptedUsageTrackingEntry)
        Return _database.GetEncryptedUsageTrackingEntries(startDate)
    End Function

    Public Function GetEncryptedUsageTrackingData(startDate As Date) As Byte()
        Return _database.UsageTracker.GetEncryptedUsageTrackingData(startDate)
    End Function

    Public Function GetUsageTrackerLastDataSentDate() As Date
        Return _database.UsageTracker.LastDataSentDate()
    End Function

    ''' <summary>
    ''' The gates run in order: a webservice host name, the once-a-day check, a positive activation
    ''' key serial number, and in key usage mode a server key whose ValidType is 0. Only then is the
    ''' webservice asked. Because this is an Async Sub, nothing awaits it, so all errors are traced
    ''' here.
    ''' </summary>
    Private Async Sub HandleAutomaticActivation()
        Trace.Verbose("Checking automatic license activation")
        Try
            If String.IsNullOrEmpty(_database.CurrentActivationKey.LicensingWebserviceHostName) Then
                Trace.Verbose("Check for automatic license activation: No valid webservice hostname registered")
                Exit Sub
            End If

            'No check if activation should be triggered on webservice if already checked today
            Dim elapsedTimeSinceChecked As TimeSpan = ServerTime.Now.Subtract(_lastDateAutomaticActivationWasChecked)
            If elapsedTimeSinceChecked.Days < _daysElapsingBeforeAutomaticActivationIsChecked Then
                Trace.Verbose("Check for automatic license activation: Already checked for today. Last check was at ", _lastDateAutomaticActivationWasChecked, " time elapsed since then: ", elapsedTimeSinceChecked.TotalMinutes, "min")
                Exit Sub
            End If

            ' Set before the remaining gates, so an attempt stopped by the serial number or server
            ' key tests still counts as that day's check.
            _lastDateAutomaticActivationWasChecked = ServerTime.Now

            If Not _database.CurrentActivationKey.SerialNumber > 0 Then
                Trace.Verbose("Check for automatic license activation: Serialnumber for current activationkey is zero or lower")
                Exit Sub
            End If

            If LicensingState.Mode = Mode.KeyUsage AndAlso _database.ServerKey.ValidType <> 0 Then
                Trace.Verbose("Check for automatic license activation: Serverkey for keyusage system is not unlimited")
                Exit Sub
            End If

            'Start automatic activation-procedure
            Using activationClient As IActivationClient = GetActivationClient()
                ' The same identifier string is used for every webservice call below: the trigger
                ' check, the expiry update and the trigger reset.
                Dim systemIdentifierString As String = _database.CurrentActivationKey.SystemIdentifier.ToString()
                Dim activationShouldBeTriggered As Boolean = Await activationClient.CheckIfActivationShouldBeTriggered(systemIdentifierString)
                If Not activationShouldBeTriggered Then
                    Trace.Verbose("Check for automatic license activation: Webservice denied activation")
                    Exit Sub
                End If
                Dim userInformation As New UserInformation("Automatic Activation", "Automatic Activation", "")
                ' Requests the mode that is currently active with ActivationReason.Other. Building
                ' the request runs Update again, so the request reflects current state.
                Dim activationRequest As String = GetActivationRequestJsonString(Customer, ActivationReason.Other, LicensingState.Mode, userInformation).Item1

                'Execute activation-request and try to add resulting activationkey
                Dim activationResult As ActivationResult = Await activationClient.RequestActivationKey(activationRequest)
                If Not activationResult.IsSuccessful() Then
                    Trace.Info("Automatic license activation: Webservice failed at activating license")
                    Exit Sub
                End If

                ' A successful apply also runs Update. The expiry date sent next is read from
                ' CurrentActivationKey after the new key has been applied.
                Dim addActivationKeyReturnValue As ApplyActivationKeyResult = AddActivationKey(activationResult.ActivationKeyAsJsonString)
                If addActivationKeyReturnValue <> ApplyActivationKeyResult.AddedSuccessfully Then
                    Trace.Info("Automatic license activation failed: Activationkey could not be added")
                    Exit Sub
                End If

                'Successfully added activationkey, so update expiryDate
                Await activationClient.UpdateExpirationDate(systemIdentifierString, _database.CurrentActivationKey.ActivationExpiresAtDate)

                'Reset the activation trigger
                Await activationClient.ResetTriggerActivation(systemIdentifierString)
                ' Reached only when the webservice allowed activation, returned a key, the key was
                ' applied, and both the expiry update and the trigger reset completed.
                Trace.Verbose("Automatic license activation successfully executed")
            End Using

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

End Class
