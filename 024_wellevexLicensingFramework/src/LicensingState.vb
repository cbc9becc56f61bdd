Imports ProtoBuf

''' <summary>
''' The stored state of the licensing: mode and server type, the hardware, SUS and version
''' activation states, the warranty start and the serial numbers of the keys it knows.
''' </summary>
<ProtoContract>
Public Class LicensingState
    Implements ILicensingState

    <ProtoMember(1)> Private _hardwareState As New ValidState
    <ProtoMember(2)> Private _susState As New ValidState
    <ProtoMember(3)> Private _versionActivationState As New ValidState
    <ProtoMember(4)> Public Property LastUpdate As Date Implements ILicensingState.LastUpdate
    <ProtoMember(5)> Public Property Mode As Mode Implements ILicensingState.Mode
    <ProtoMember(6)> Public Property ServerType As ServerType Implements ILicensingState.ServerType
    <ProtoMember(7)> Public Property SystemActivatedForVersion As Byte Implements ILicensingState.SystemActivatedForVersion
    <ProtoMember(8)> Public Property WarrantyPeriodStart As Date Implements ILicensingState.WarrantyPeriodStart
    <ProtoMember(9)> Public Property DatabaseBecameCorruptAt As Date Implements ILicensingState.DatabaseBecameCorruptAt
    <ProtoMember(10)> Public Property Keys As New VellaTo.ThreadsafeHashSet(Of Integer) Implements ILicensingState.Keys
    <ProtoMember(11)> Public Property ExpiresAtDate As Date Implements ILicensingState.ExpiresAtDate
    <ProtoMember(12)> Public Property SystemIsDisabled As Boolean Implements ILicensingState.SystemIsDisabled

    Public Event ValidStateChanged As EventHandler(Of ValidStateChangedEventArgs) Implements ILicensingState.ValidStateChanged

    Public Sub New(serverType As ServerType, mode As Mode)
        Me.New()
        Me.ServerType = serverType
        Me.Mode = mode
    End Sub

    Public Sub New()
        HookStates()
    End Sub

    <ProtoAfterDeserialization>
    Private Sub HookStates()
        RemoveHandler _hardwareState.IsValidChanged, AddressOf OnIsValidChanged
        RemoveHandler _susState.IsValidChanged, AddressOf OnIsValidChanged
        RemoveHandler _versionActivationState.IsValidChanged, AddressOf OnIsValidChanged
        AddHandler _hardwareState.IsValidChanged, AddressOf OnIsValidChanged
        AddHandler _susState.IsValidChanged, AddressOf OnIsValidChanged
        AddHandler _versionActivationState.IsValidChanged, AddressOf OnIsValidChanged
    End Sub

    Private Sub OnIsValidChanged(sender As Object, e As IsValidChangedEventArgs)
        RaiseEvent ValidStateChanged(Me, New ValidStateChangedEventArgs)
    End Sub

    Public ReadOnly Property HardwareState As ValidState Implements ILicensingState.HardwareState
        Get
            Return _hardwareState
        End Get
    End Property

    Public ReadOnly Property SUSState As ValidState Implements ILicensingState.SUSState
        Get
            Return _susState
        End Get
    End Property

    Public ReadOnly Property VersionActivationState As ValidState Implements ILicensingState.VersionActivationState
        Get
            Return _versionActivationState
        End Get
    End Property

    ''' <summary>
    ''' A version released within the warranty period after its start is covered.
    ''' </summary>
    Public Function IsInWarranty(releaseDate As Date) As Boolean Implements ILicensingState.IsInWarranty
        Return WarrantyPeriodStart <> Date.MinValue AndAlso
               releaseDate <= WarrantyPeriodStart.AddDays(LicensingBase.WarrantyPeriodDurationDays)
    End Function

    ''' <summary>
    ''' The clock must not stand before the state's last update (no turning back of the time).
    ''' </summary>
    Public Function SystemTimeIsValid() As Boolean Implements ILicensingState.SystemTimeIsValid
        Return ServerTime.Now >= LastUpdate
    End Function

    Public Function DatabaseIsCorrupt() As Boolean Implements ILicensingState.DatabaseIsCorrupt
        Return DatabaseBecameCorruptAt <> Date.MinValue
    End Function

    ''' <summary>
    ''' True when every check passes: hardware, version activation, SUS, system time, database.
    ''' </summary>
    Public Function IsOK() As Boolean
        Return HardwareState.IsValid AndAlso VersionActivationState.IsValid AndAlso SUSState.IsValid AndAlso
               SystemTimeIsValid() AndAlso Not DatabaseIsCorrupt() AndAlso Not SystemIsDisabled
    End Function

    Public Overrides Function ToString() As String
        Return String.Format("LicensingState {0} {1} Hardware {2} SUS {3} Version {4} ({5}) LastUpdate {6} Warranty {7}",
                             Mode, ServerType, HardwareState, SUSState, VersionActivationState, SystemActivatedForVersion,
                             LastUpdate, WarrantyPeriodStart)
    End Function
End Class
