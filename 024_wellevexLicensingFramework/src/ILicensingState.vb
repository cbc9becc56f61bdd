''' <summary>
''' Mutable licensing snapshot holding the mode, server type, integer key serials in a thread-safe
''' set, expiry, warranty start and disabled flag. It has three read-only ValidState values whose
''' changes are raised through ValidStateChanged, plus checks for warranty, system time and
''' corruption.
''' </summary>
Public Interface ILicensingState
    ReadOnly Property HardwareState As ValidState
    Property LastUpdate As Date
    Property Mode As Mode
    Property ServerType As ServerType
    ReadOnly Property SUSState As ValidState
    Property SystemActivatedForVersion As Byte
    ReadOnly Property VersionActivationState As ValidState
    Property WarrantyPeriodStart As Date
    Property DatabaseBecameCorruptAt As Date
    Property Keys As VellaTo.ThreadsafeHashSet(Of Integer)
    Property ExpiresAtDate As Date
    Property SystemIsDisabled As Boolean

    Event ValidStateChanged As EventHandler(Of ValidStateChangedEventArgs)

    Function IsInWarranty(releaseDate As Date) As Boolean

    Function SystemTimeIsValid() As Boolean
    Function DatabaseIsCorrupt() As Boolean
End Interface
