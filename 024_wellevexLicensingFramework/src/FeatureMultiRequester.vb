' Keeps a target number of licenses requested on one Feature by creating one synthetic FeatureUser
' per license and holding them on a stack. RequestLicenses compares the target with the stack
' size, then either pushes new users and requests their licenses or pops users and releases
' theirs. The Feature's booked and unbooked events only set a flag. A timer-driven action block
' checks that flag and raises NumberOfBookedLicensesChanged, so several changes within one
' interval (30 s by default) produce a single event. The block is created on the first positive
' request and disposes itself when a tick finds no users; _lock guards the stack and the block
' reference.
Imports wellevex.DataFlow
Imports wellevex.Tracing
Imports wellevex.Versioning
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Carries the requester itself, so handlers can read its current total and booked counts.
''' </summary>
Public Class NumberOfBookedLicensesChangedEventArgs
    Inherits EventArgs

    Public Property FeatureMultiRequester As FeatureMultiRequester

    Public Sub New(featureMultiRequester As FeatureMultiRequester)
        Me.FeatureMultiRequester = featureMultiRequester
    End Sub
End Class

Public Class FeatureMultiRequester

    Private Trace As New Global.wellevex.Tracing.Trace(Global.wellevex.Tracing.TraceFacilities.LicensingTraceFacility,
                                               Global.wellevex.Tracing.TraceSwitches.LicensingTraceSwitch,
                                               Global.wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly))

    ''' <summary>
    ''' Declaring this WithEvents lets the Handles clause on OnNumberOfBookedLicensesChanged hook
    ''' the Feature's events as soon as Init assigns it.
    ''' </summary>
    Private WithEvents Feature As Feature

    ''' <summary>
    ''' Holds one entry per requested license, so Count is the requested amount, not the booked one;
    ''' the newest user is the first released.
    ''' </summary>
    Private Property FeatureUsers As Stack(Of FeatureUser)

    Private Property UserType As UserType

    Public ReadOnly Property TotalNumberOfLicenses As Integer
        Get
            Return Me.Feature.TotalNumberOfLicenses
        End Get
    End Property

    ''' <summary>
    ''' This can lag behind the requested amount, because booking completes later and is reported
    ''' through the Feature's events.
    ''' </summary>
    Public ReadOnly Property NumberOfBookedLicenses As Integer
        Get
            Return Me.Feature.NumberOfBookedLicenses
        End Get
    End Property

    Public Event NumberOfBookedLicensesChanged As EventHandler(Of NumberOfBookedLicensesChangedEventArgs)

    ''' <summary>
    ''' Field initializers run before the constructor body, so the two-argument constructor passes
    ''' 30000 ms into Init.
    ''' </summary>
    Dim _eventRaiserTimerInterval As Double = (New TimeSpan(0, 0, 30)).TotalMilliseconds

    ''' <summary>
    ''' Stays Nothing until the first positive request, and becomes Nothing again after a tick finds
    ''' no users.
    ''' </summary>
    Private Property EventRaiser As ITimerTriggeredActionBlock

    Public Sub New(feature As Feature, userType As UserType)
        Init(feature, userType, _eventRaiserTimerInterval)
    End Sub

    Public Sub New(feature As Feature, userType As UserType, eventRaiserTimerInterval As Double)
        Init(feature, userType, eventRaiserTimerInterval)
    End Sub

    Private Sub Init(feature As Feature, userType As UserType, eventRaiserTimerInterval As Double)
        If feature Is Nothing Then
            Throw New ArgumentNullException($"{NameOf(feature)} must not be null!")
        End If

        ' Prefixes every trace message with the feature type, as in "FMR - <FeatureType>: ".
        Trace.Head = $"FMR - {feature.FeatureType}: "

        Me.Feature = feature
        Me.UserType = userType

        Me.FeatureUsers = New Stack(Of FeatureUser)

        _raiseEvent = False

        _eventRaiserTimerInterval = eventRaiserTimerInterval
    End Sub

    Private Sub InitEventRaiser()
        ' The action is assigned after the block is created and holds all the per-tick work.
        Me.EventRaiser = New TimerTriggeredActionBlock(_eventRaiserTimerInterval, False, Function() False, Trace, True, True)
        Me.EventRaiser.Action =
        Sub()
            ' The reference is checked and cleared under the same lock that RequestLicenses uses
            ' when it tests for Nothing, so a later positive request starts a fresh raiser. The
            ' pending flag is still checked below on that final tick.
            SyncLock _lock
                If FeatureUsers.Count = 0 Then
                    ' all users were removed
                    Me.EventRaiser.Dispose()
                    EventRaiser = Nothing
                End If
            End SyncLock

            If DoRaiseEvent Then
                ' The flag is cleared before raising, so a change reported while handlers run sets
                ' it again and is raised on a later tick.
                DoRaiseEvent = False

                RaiseEvent NumberOfBookedLicensesChanged(Me, New NumberOfBookedLicensesChangedEventArgs(Me))
            End If
        End Sub
    End Sub

    ''' <summary>
    ''' Requests a certain amount of licenses.
    ''' When the amount is higher than the current amount of booked licenses, additional licenses will be requested.
    ''' When the amount is lower, licenses will be released.
    ''' </summary>
    ''' <param name="amount"></param>
    Public Sub RequestLicenses(amount As Integer)
        Try
            SyncLock _lock
                ' With 3 users, amount 5 requests 2 more and amount 1 releases 2; an equal amount
                ' calls RequestFewerLicenses(0), whose loop does nothing.
                If amount > FeatureUsers.Count Then
                    RequestAdditionalLicenses(amount - FeatureUsers.Count)
                Else
                    RequestFewerLicenses(FeatureUsers.Count - amount)
                End If

                ' A request for 0 made while no raiser exists creates none, so no events follow
                ' until a positive request.
                If EventRaiser Is Nothing AndAlso
                   amount > 0 Then
                    InitEventRaiser()
                End If
            End SyncLock
        Catch ex As Exception
            ' Failures are only traced, so callers get no error signal.
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub RequestAdditionalLicenses(amount As Integer)
        Trace.Info("Requesting ", amount, " additional licenses")
        For i = 1 To amount
            ' Names follow stack position: with 2 users the next is "<FeatureType> - 3". Since
            ' releases pop from the top, names stay numbered 1 to Count without gaps.
            Dim userName As String = $"{Feature.FeatureType.ToString} - {FeatureUsers.Count + 1}"
            ' The user is pushed first so that Peek on the next line returns it.
            Me.FeatureUsers.Push(New FeatureUser(Me.UserType, userName, userName))
            ' this triggers the OnNumberOfBookedLicensesChanged() function after some time
            Me.Feature.RequestLicense(Me.FeatureUsers.Peek)
        Next
    End Sub

    Private Sub RequestFewerLicenses(amount As Integer)
        Trace.Info("Requesting ", amount, " fewer licenses")
        For i = 1 To amount
            ' this triggers the OnNumberOfBookedLicensesChanged() function after some time
            Me.Feature.ReleaseLicenseAndCancelRequest(Me.FeatureUsers.Pop)
        Next
    End Sub

    Private Property DoRaiseEvent As Boolean
        Get
            ' The barriers make the flag written on the Feature's event thread visible to the
            ' timer thread without taking _lock.
            Thread.MemoryBarrier()
            Return _raiseEvent
        End Get
        Set(value As Boolean)
            _raiseEvent = value
            Thread.MemoryBarrier()
        End Set
    End Property
    Private _raiseEvent As Boolean
    Private _lock As Object = New Object
    ' track when a license is booked or unbooked
    Private Sub OnNumberOfBookedLicensesChanged(sender As Object, e As FeatureUsageChangedEventArgs) Handles Feature.FeatureBooked, Feature.FeatureUnbooked
        ' Only marks the change; the event itself is raised on a later tick of EventRaiser.
        DoRaiseEvent = True
    End Sub
End Class
