' Contract for the licensing store, which holds the current activation key, hardware identifiers,
' system information, licensing state, license and SUS keys, pay-per-use limits, proxy settings
' and encrypted usage-tracking entries. Key operations report their outcome as result enums
' instead of Booleans. The store's Online or Offline condition is exposed through DatabaseState
' and signalled by DatabaseStateChanged.
Imports System.Threading.Tasks

Public Interface ILicensingDatabase
    ReadOnly Property CurrentActivationKey As ActivationKey
    ReadOnly Property CurrentHardwareIdentifiers As HardwareIdentifiers
    ReadOnly Property CurrentSystemInformation As SystemInformation
    ReadOnly Property DatabaseState As DatabaseState
    ReadOnly Property UsageTracker As UsageTracker
    ReadOnly Property DeletedKeys As IEnumerable(Of Integer)
    ReadOnly Property LicensingState As LicensingState
    ReadOnly Property ServerKey As FeatureLicenseKey
    ReadOnly Property PayPerUseLicenseLimits As LicenseQuantities
    ReadOnly Property ProxyConfiguration() As ProxyConfiguration

    ''' <summary>
    ''' Raised when DatabaseState changes, so listeners need not poll it.
    ''' </summary>
    Event DatabaseStateChanged As EventHandler(Of DatabaseStateChangeEventArgs)

    Function ConnectAsync() As Task

    Sub UpdateAndSaveLicensingState()
    Sub UpdateHardwareAndLicensingState()

    ''' <summary>
    ''' The key arrives as a string, and the result distinguishes cases such as KeyIsTooOld,
    ''' VersionConflict and DatabaseIsCorrupted.
    ''' </summary>
    Function ApplyActivationKey(activationKey As String) As ApplyActivationKeyResult

    Function AddLicenseCode(licenseCode As String) As AddLicenseCodeResult
    ''' <summary>
    ''' Keys are addressed by integer serial number, the same type held in DeletedKeys.
    ''' </summary>
    Function DeleteLicenseKey(serialNumber As Integer) As DeleteLicenseCodeResult

    ''' <summary>
    ''' These four getters line up with the four KeyType members.
    ''' </summary>
    Function FeatureLicenseKeys() As IEnumerable(Of FeatureLicenseKey)
    Function FeatureSUSKeys() As IEnumerable(Of FeatureSUSKey)
    Function PackageLicenseKeys() As IEnumerable(Of PackageLicenseKey)
    Function PackageSUSKeys() As IEnumerable(Of PackageSUSKey)

    Sub AddOrUpdatePayPerUseLicenseLimits(licenseLimits As LicenseQuantities)

    Function GetLicensingStateLastUpdate() As Date
    Function GetMaxNumberOfBookedLicenses() As IEnumerable(Of KeyValuePair(Of FeatureType, Integer))
    Function GetEncryptedUsageTrackingEntries(startDate As Date) As IEnumerable(Of EncryptedUsageTrackingEntry)
    ''' <summary>
    ''' Selects entries by calendar month and year, whereas the other overload selects them from a
    ''' start date.
    ''' </summary>
    Function GetEncryptedUsageTrackingEntries(currentMonth As Integer, currentYear As Integer) As IEnumerable(Of EncryptedUsageTrackingEntry)

    Sub UpdateAndSaveLicensingStateLastUpdate(timestamp As Date)

    Function TryUpdateEncryptedUsageTrackingEntry(encryptedUsageTrackingEntry As EncryptedUsageTrackingEntry) As Boolean
    ''' <summary>
    ''' The result separates NothingToBeRemoved from RemovedSuccessfully, so an empty range is not
    ''' reported as a failure.
    ''' </summary>
    Function RemoveEncryptedUsageTrackingEntries(startDate As Date) As RemoveEncryptedUsageTrackingEntriesResult

    Sub AddOrUpdateProxyConfiguration(proxyConfiguration As ProxyConfiguration)
    Sub AddOrUpdatePeerSystemIdentifier(peerSystemIdentifier As String)
End Interface
