' Tracks validity through a grace-period start time: DateTime.MaxValue means valid, and any other
' time starts a countdown of NumberOfGracePeriodDays measured against ServerTime.Now. Status is
' recomputed on every read, so a state moves from GracePeriod to Invalid as time passes without
' any call. In code, the start time changes through the private setter, which Reset and
' SetToNotValid use, and that setter raises IsValidChanged when IsValid flips. Equality compares
' only the start times.
Imports VellaTo
Imports ProtoBuf

<ProtoContract>
Public Class ValidState

    <ProtoMember(1)>
    Private _gracePeriodStartTime As DateTime
    <ProtoMember(2)>
    Private _numberOfGracePeriodDays As Integer = 30

    Public Event IsValidChanged As EventHandler(Of IsValidChangedEventArgs)

    ''' <summary>
    ''' Timestamp where the GracePeriod started. Use MaxValue for non grace period.
    ''' </summary>
    Public Property GracePeriodStartTime As DateTime
        Get
            Return _gracePeriodStartTime
        End Get
        Private Set(value As DateTime)

            ' IsValid is true only for MaxValue, so the event fires only on moves to or from
            ' MaxValue, never when a grace period runs out into Invalid.
            If _gracePeriodStartTime = value Then Return
            Dim wasValid = IsValid()
            _gracePeriodStartTime = value
            If (IsValid() = wasValid) Then Return
            RaiseIsValidChangedEvent()
        End Set
    End Property

    Public ReadOnly Property NumberOfGracePeriodDays As Integer
        Get
            Return Me._numberOfGracePeriodDays
        End Get
    End Property

    Public ReadOnly Property [Status] As ValidStatus
        Get
            If GracePeriodStartTime = DateTime.MaxValue Then
                Return ValidStatus.Valid
            End If

            ' TimeSpan.Days truncates to whole days and the comparison is strict. With 30 days, a
            ' start 30 days and 23 hours ago still gives GracePeriod, and Invalid begins after 31
            ' full days. A start time in the future gives negative days and stays GracePeriod.
            If (ServerTime.Now - GracePeriodStartTime).Days > NumberOfGracePeriodDays Then
                Return ValidStatus.Invalid
            End If
            Return ValidStatus.GracePeriod
        End Get
    End Property

    Public ReadOnly Property DaysSinceGracePeriodStart As Integer
        Get
            ' Returns 0 in the valid state instead of the large negative count that subtracting
            ' MaxValue would give. In Invalid, the count keeps growing past the limit.
            If Status = ValidStatus.Valid Then Return 0
            Return (ServerTime.Now - GracePeriodStartTime).Days
        End Get
    End Property

    Public Sub New()
        ' The field starts at DateTime.MinValue, which reads as Invalid, so moving it to MaxValue
        ' here would raise IsValidChanged. No handler can be attached yet while the constructor is
        ' running.
        Reset()

    End Sub

    Public Sub New(numberOfGracePeriodDays As Integer)
        If (numberOfGracePeriodDays <= 0) Then
            Throw New ArgumentOutOfRangeException("numberOfGracePeriodDays")
        End If

        Me._numberOfGracePeriodDays = numberOfGracePeriodDays
        Reset()
    End Sub

    ''' <summary>
    ''' Sets state to valid
    ''' </summary>
    Public Sub Reset()
        GracePeriodStartTime = DateTime.MaxValue

    End Sub

    ''' <summary>
    ''' Sets state to not valid, and therefore a grace period is in effect till GracePeriodStartTime + NumberOfGracePeriodDays.
    ''' </summary>
    Public Sub SetToNotValid()
        ' Repeated calls keep the first start time, so the grace period is not extended; to begin
        ' a new period, call Reset first.
        If GracePeriodStartTime <> DateTime.MaxValue Then Return
        GracePeriodStartTime = ServerTime.Now
    End Sub

    Public Overridable Function IsValidOrInGracePeriod() As Boolean
        ' Equivalent to Status not being Invalid.
        Return Status = ValidStatus.Valid OrElse Status = ValidStatus.GracePeriod
    End Function
    Public Function IsValid() As Boolean
        Return [Status] = ValidStatus.Valid
    End Function

    Private Sub RaiseIsValidChangedEvent()
        Try
            ' A handler's exception is logged through GeneralTrace and not rethrown, so the
            ' setter's new value stands.
            RaiseEvent IsValidChanged(Me, New IsValidChangedEventArgs())

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Public Overrides Function Equals(obj As Object) As Boolean
        Try
            ' Uses the = operator below. TryCast turns anything that is not a ValidState into
            ' Nothing, which compares unequal to this instance.
            Return Me = TryCast(obj, ValidState)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        Return False
    End Function

    Public Overrides Function ToString() As String
        ' Example: a start 10 days ago gives "GracePeriod (<start time>, 10 days)", while the
        ' valid state prints just "Valid".
        Return [Status].ToString() & (If([Status] = ValidStatus.Invalid OrElse [Status] = ValidStatus.GracePeriod, String.Format(" ({0}, {1} days)", GracePeriodStartTime, (ServerTime.Now - GracePeriodStartTime).Days), ""))
    End Function

    Public Shared Operator =(objA As ValidState, objB As ValidState) As Boolean
        Try
            ' Two states with the same start time are equal even if their grace-period lengths
            ' differ. Two Nothing references are equal; one Nothing and one instance are not.
            If Not objA Is Nothing AndAlso Not objB Is Nothing Then
                Return objA.GracePeriodStartTime = objB.GracePeriodStartTime
            End If
            Return objA Is Nothing AndAlso objB Is Nothing
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        Return False
    End Operator
    Public Shared Operator <>(objA As ValidState, objB As ValidState) As Boolean
        Return Not (objA = objB)
    End Operator
End Class
