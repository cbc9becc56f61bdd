' Keeps one user's requested set of licensed features in step with an IFeatureUsageManager and
' reports changes to the booked subset through BookedFeatureSetChanged. RequestFeatureSet is the
' single path that changes the request: RequestAdditionalFeature and TryRemoveFeature build a new
' list and pass it on, all under _RequestLock. The booking callbacks only update _bookedFeatures
' and set a flag. A triggered action block, created on the first non-empty request, later calls
' RaiseBookedFeatureSetChangedEvent, which raises the event only when it can take the same lock
' and disposes the block once nothing is requested.
Imports System.Threading
Imports wellevex.CoreLib
Imports wellevex.Tracing
Imports wellevex.Versioning
Imports wellevex.DataFlow
Imports VellaTo

Public Class FeatureSetRequester
    Inherits FeatureUser

    ''' <summary>
    ''' Guards every change to the request and the raising of the event; Monitor locks are
    ''' re-entrant, so the public methods can call RequestFeatureSet while already holding it.
    ''' </summary>
    Private ReadOnly _RequestLock As Object = New Object()

    Public Event BookedFeatureSetChanged As EventHandler(Of BookedFeatureSetChangedEventArgs)

    Private ReadOnly Trace As Trace = New Trace(TraceFacilities.LicensingTraceFacility, TraceSwitches.LicensingTraceSwitch, AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))
    ''' <summary>
    ''' 30 seconds as milliseconds (30000), handed to the timer block built in
    ''' InitEventRaisingBlock; only the interval constructor replaces it.
    ''' </summary>
    Private ReadOnly _timerUpdateMilliseconds As Double = New TimeSpan(0, 0, 30).TotalMilliseconds

    Private _eventRaisingBlock As ITriggeredActionBlock

    Sub New(userType As UserType, userIdentifier As String, userName As String, featureUsageManager As IFeatureUsageManager)
        MyBase.New(userType, userIdentifier, userName)
        Init(featureUsageManager)
    End Sub

    Friend Sub New(userType As UserType, userIdentifier As String, userName As String, featureUsageManager As IFeatureUsageManager, triggeredActionBlock As ITriggeredActionBlock)
        MyBase.New(userType, userIdentifier, userName)
        Init(featureUsageManager)
        ' Set event rasing block externally (needed for testing)
        _eventRaisingBlock = triggeredActionBlock
        _eventRaisingBlock.Action = New Action(Sub()
                                                   RaiseBookedFeatureSetChangedEvent()
                                               End Sub)
        _testInstance = True
    End Sub

    Friend Sub New(userType As UserType, userIdentifier As String, userName As String, featureUsageManager As IFeatureUsageManager, eventRaisingInterval As Double)
        MyBase.New(userType, userIdentifier, userName)
        Init(featureUsageManager)
        ' Change the event raising interval if needed (to avoid long waiting times for tests)
        _timerUpdateMilliseconds = eventRaisingInterval
    End Sub

    ''' <summary>
    ''' Checks the values set by the base constructor and the manager argument before storing it: a
    ''' UserType outside GetMinValue..GetMaxAllowedValue or a null or empty identifier throws
    ''' ArgumentOutOfRangeException, and a missing manager throws ArgumentNullException.
    ''' </summary>
    Private Sub Init(featureUsageManager As IFeatureUsageManager)

        If Me.UserType < Me.UserType.GetMinValue() OrElse
            Me.UserType > Me.UserType.GetMaxAllowedValue() Then
            Throw New ArgumentOutOfRangeException(NameOf(Me.UserType))
        End If

        If String.IsNullOrEmpty(Me.UserIdentifier) Then
            Throw New ArgumentOutOfRangeException(NameOf(Me.UserIdentifier))
        End If
        If featureUsageManager Is Nothing Then
            Throw New ArgumentNullException(NameOf(featureUsageManager))
        End If
        Try
            _featureUsageManager = featureUsageManager
        Catch orEx As Exception
            Trace.[Error](orEx)
        End Try

    End Sub

    ''' <summary>
    ''' Test instances keep their injected block; otherwise a timer block is built with
    ''' _timerUpdateMilliseconds and the tracer, and its Action raises the booked-set event.
    ''' </summary>
    Private Sub InitEventRaisingBlock()
        If Not _testInstance Then
            _eventRaisingBlock = New TimerTriggeredActionBlock(_timerUpdateMilliseconds, False, Function() False, Trace, True, True)
            _eventRaisingBlock.Action = New Action(Sub()
                                                       RaiseBookedFeatureSetChangedEvent()
                                                   End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the whole request and returns the live booked set, or Nothing after a traced
    ''' exception. Example: requested {A, B}, features {B, C}: A is released and dropped from
    ''' booked, B is kept without a new request, C is booked only if granted, leaving requested {B,
    ''' C}; Nothing releases everything.
    ''' </summary>
    Public Function RequestFeatureSet(features As IEnumerable(Of FeatureType)) As IEnumerable(Of FeatureType)
        Try

            SyncLock _RequestLock

                ' release features from current request not included in the new feature set
                For Each entry As FeatureType In _requestedFeatures.Where(Function(ByVal requested) features Is Nothing OrElse Not features.Contains(requested)).ToList()
                    _featureUsageManager.ReleaseLicenseAndCancelRequest(entry, Me)
                    _bookedFeatures.Remove(entry)
                Next
                ' Now, the current request only contains the newly added features to request or the already
                ' held licenses

                Dim newRequestedFeatures As New ThreadsafeHashSet(Of FeatureType)
                If features IsNot Nothing Then
                    For Each feature As FeatureType In features
                        newRequestedFeatures.Add(feature)
                        ' New feature added to request
                        If _requestedFeatures.Contains(feature) Then
                            Trace.Verbose(Me, ", has ", feature, " already requested.")
                            Continue For
                        End If
                        ' Only a granted request counts as booked here; a False result leaves the
                        ' feature requested but unbooked.
                        If _featureUsageManager.RequestLicense(feature, Me) Then
                            _bookedFeatures.Add(feature)
                        End If
                    Next
                End If
                ' Book/Release the features based on the new requested feature set
                _requestedFeatures = newRequestedFeatures

                ' initialize the event raising block (only if the list of
                ' requested features is not empty)
                If _eventRaisingBlock Is Nothing AndAlso features IsNot Nothing AndAlso features.Any Then
                    InitEventRaisingBlock()
                End If


                ' The same set instance the class keeps changing, not a copy, so callers see later
                ' bookings and releases.
                Return BookedFeatures
            End SyncLock

        Catch orEx As Exception
            Trace.[Error](orEx)
        End Try

        Return Nothing
    End Function


    Public Sub RequestAdditionalFeature(featureToAdd As FeatureType)
        Try
            SyncLock _RequestLock
                Trace.Verbose(Me, ": ", "Request additional feature ", featureToAdd)
                If (_requestedFeatures.Contains(featureToAdd)) Then
                    Trace.Verbose(Me, ": ", featureToAdd, " was already requested")
                Else
                    ' Builds the current request plus the new feature; RequestFeatureSet re-enters
                    ' the held lock and does not re-request features already present.
                    Dim features As List(Of FeatureType) = _requestedFeatures.ToList()
                    features.Add(featureToAdd)
                    RequestFeatureSet(features)
                End If
            End SyncLock

        Catch orEx As Exception
            Trace.[Error](orEx)
        End Try
    End Sub

    Public Sub TryRemoveFeature(featureToRemove As FeatureType)
        Try
            SyncLock _RequestLock
                Trace.Verbose(Me, ": ", "Remove feature ", featureToRemove)
                If (Not _requestedFeatures.Contains(featureToRemove)) Then
                    Trace.Verbose(Me, ": ", featureToRemove, " is not a requested feature")
                Else
                    ' Passes the request minus this feature so RequestFeatureSet releases its
                    ' license; removing the last one leaves an empty request, which later lets the
                    ' event block be disposed.
                    Dim features As List(Of FeatureType) = _requestedFeatures.Where(Function(feature) feature <> featureToRemove).ToList()
                    RequestFeatureSet(features)
                End If
            End SyncLock

        Catch orEx As Exception
            Trace.[Error](orEx)
        End Try
    End Sub

    Public ReadOnly Property BookedFeatures() As IEnumerable(Of FeatureType)
        Get
            Return _bookedFeatures
        End Get
    End Property
    Private ReadOnly _bookedFeatures As New ThreadsafeHashSet(Of FeatureType)

    Public ReadOnly Property RequestedFeatures() As IEnumerable(Of FeatureType)
        Get
            Return _requestedFeatures
        End Get
    End Property
    Private _requestedFeatures As New ThreadsafeHashSet(Of FeatureType)

    ' volatile set bool
    Private _bookedFeatureSetChangedEventShouldBeRaised As Boolean
    ''' <summary>
    ''' The full fences after the write and before the read make a value set on a booking callback
    ''' thread visible to the thread running RaiseBookedFeatureSetChangedEvent.
    ''' </summary>
    Friend Property BookedFeatureSetChangedEventShouldBeRaised As Boolean
        Get
            Thread.MemoryBarrier()
            Return _bookedFeatureSetChangedEventShouldBeRaised
        End Get
        Set(value As Boolean)
            _bookedFeatureSetChangedEventShouldBeRaised = value
            Thread.MemoryBarrier()
        End Set
    End Property

    Private WithEvents _featureUsageManager As IFeatureUsageManager
    Private Property _testInstance As Boolean = False

    ''' <summary>
    ''' Records the booking but leaves raising the event to the block via the flag; Add returning
    ''' False means the feature was already present, which is traced and leaves the flag unchanged.
    ''' </summary>
    Protected Friend Overrides Sub OnFeatureBooked(featureType As FeatureType)
        Try

            If Not _bookedFeatures.Add(featureType) Then
                Trace.[Error](Me, ", can Not add ", featureType, " to booked features.")
            Else
                ' Set a flag to raise BookedFeatureSetChanged synchronized with this requests thread
                Me.BookedFeatureSetChangedEventShouldBeRaised = True
            End If

        Catch orEx As Exception
            Trace.[Error](orEx)
        End Try
    End Sub

    Protected Friend Overrides Sub OnFeatureUnbooked(featureType As FeatureType)
        Try

            If Not _bookedFeatures.Remove(featureType) Then
                Trace.[Error](Me, ", can Not remove ", featureType, " from booked features.")
            Else
                ' Set a flag to raise BookedFeatureSetChanged synchronized with this requests thread
                Me.BookedFeatureSetChangedEventShouldBeRaised = True
            End If

        Catch orEx As Exception
            Trace.[Error](orEx)
        End Try
    End Sub

    ''' <summary>
    ''' Run by the event block's Action; each step uses TryEnter instead of waiting, so while a
    ''' request holds the lock the step is skipped and a still-set flag is picked up on a later
    ''' call.
    ''' </summary>
    Private Sub RaiseBookedFeatureSetChangedEvent()
        Try

            ' stop raising event if no features are requested
            If (Not RequestedFeatures.Any()) AndAlso System.Threading.Monitor.TryEnter(_RequestLock) Then
                Try
                    If (Not RequestedFeatures.Any()) AndAlso _eventRaisingBlock IsNot Nothing Then
                        _eventRaisingBlock.Dispose()
                        _eventRaisingBlock = Nothing
                    End If
                Finally
                    System.Threading.Monitor.Exit(_RequestLock)
                End Try
            End If

            ' If an event should be raised and a request call is currently not running, raise the 
            ' event on the requesters thread
            If (Me.BookedFeatureSetChangedEventShouldBeRaised AndAlso System.Threading.Monitor.TryEnter(_RequestLock)) Then
                Try
                    Try
                        ' test if the event is still to be raised by the evt. running thread of the RequestFeatureSet Method
                        Me.BookedFeatureSetChangedEventShouldBeRaised = False
                        ' Handlers get a ToList snapshot of the booked set; a handler exception is
                        ' traced and the lock is still released.
                        RaiseEvent BookedFeatureSetChanged(Me, New BookedFeatureSetChangedEventArgs(_bookedFeatures.ToList()))
                    Catch orEx As Exception
                        Trace.[Error](orEx)
                    End Try
                Finally
                    System.Threading.Monitor.Exit(_RequestLock)
                    Trace.Verbose(Me, ", BookedFeatureSetChanged raised.")
                End Try
            End If

        Catch orEx As Exception
            Trace.[Error](orEx)
        End Try
    End Sub
End Class
