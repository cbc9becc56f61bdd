' Keeps a thread-safe set of appointments keyed by GUID and, while enabled, checks every second
' which one is active at server time, raising OnAppointmentDataChanged whenever that changes.
' Test_Appointment is where the active appointment is chosen: among appointments whose Item(time)
' returns True, the one with the latest StartTime wins. NextAppointment calls it in test mode to
' scan forward in fixed steps and returns a copy moved onto the matching date. Only the
' Appointments dictionary is a protobuf member.
Imports ProtoBuf
Imports System
Imports System.Collections.Concurrent
Imports wellevex

<ProtoContract()> Public Class Calendar(Of T)
    ''' <summary>
    ''' Step size for the forward scan in NextAppointment.
    ''' </summary>
    Dim TestBaseTimeSpan As New TimeSpan(0, 15, 0)

    ''' <summary>
    ''' Scan horizon; with 15-minute steps this gives 14*24*60/15 = 1344 steps.
    ''' </summary>
    Dim MaxTestDays As Integer = 14

    ''' <summary>
    ''' TryAdd ignores an appointment whose GUID is already present, so the existing entry stays.
    ''' </summary>
    Dim _Appointments As New ConcurrentDictionary(Of Guid, Appointment(Of T))
    ''' <summary>
    ''' AutoReset is set in the constructor, so this fires every second while Enabled.
    ''' </summary>
    Dim WithEvents CheckTimer As New Timers.Timer(1000)

    ''' <summary>
    ''' Written only by Test_Appointment, in non-test mode.
    ''' </summary>
    Dim _CurrentAppointment As Appointment(Of T)

    Public ReadOnly Property CurrentAppointmentData As T
        Get
            If _CurrentAppointment IsNot Nothing Then
                Return _CurrentAppointment.AppointmentData
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property CurrentAppointment As Appointment(Of T)
        Get
            Return _CurrentAppointment
        End Get
    End Property

    Public ReadOnly Property HasActiveAppointment As Boolean
        Get
            Return (CurrentAppointment IsNot Nothing)
        End Get
    End Property

    Private Sub CheckTimer_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles CheckTimer.Elapsed
        Try
            ' Uses ServerTime.Now rather than the local clock, and passes TestMode False so the
            ' result updates the current appointment.
            Test_Appointment(ServerTime.Now, False)

        Catch ex As Exception
            Throw New Exception("Checking Timer exception", ex)
        End Try
    End Sub

    ''' <summary>
    ''' With no current appointment, all fields keep their defaults, which listeners receive as the
    ''' event for the active appointment being cleared.
    ''' </summary>
    Private Sub RaiseChangedEvent()
        Dim tmp As New CalenderEventArgs(Of T)()
        If _CurrentAppointment IsNot Nothing Then
            With tmp
                If _CurrentAppointment.AppointmentData IsNot Nothing Then .Data = _CurrentAppointment.AppointmentData
                If _CurrentAppointment.Description IsNot Nothing Then .Desription = _CurrentAppointment.Description
                If _CurrentAppointment.Name IsNot Nothing Then .Name = _CurrentAppointment.Name
                If _CurrentAppointment.StartTime <> TimeSpan.Zero Then .StartTime = _CurrentAppointment.StartTime
                If _CurrentAppointment.EndTime <> TimeSpan.Zero Then .EndTime = _CurrentAppointment.EndTime
            End With
        End If
        RaiseEvent OnAppointmentDataChanged(Me, tmp)
    End Sub

    Public Sub AddAppointment(Appointment As Appointment(Of T))
        _Appointments.TryAdd(Appointment.GUID, Appointment)
    End Sub

    Public Sub RemoveAppointment(Appointment As Appointment(Of T))
        _Appointments.TryRemove(Appointment.GUID, Appointment)
    End Sub


    ''' <summary>
    ''' The setter replaces the whole dictionary, which lets deserialisation restore the appointment
    ''' set.
    ''' </summary>
    <ProtoMember(1)> Public Property Appointments() As ConcurrentDictionary(Of Guid, Appointment(Of T))
        Get
            Return _Appointments
        End Get
        Set(ByVal Value As ConcurrentDictionary(Of Guid, Appointment(Of T)))
            _Appointments = Value
        End Set
    End Property

    Public Event OnAppointmentDataChanged(sender As Object, e As CalenderEventArgs(Of T))

    Public Sub New()
        CheckTimer.AutoReset = True
        Me.Enabled = False
    End Sub
    Public Property Enabled As Boolean
        Get
            Return CheckTimer.Enabled
        End Get
        Set(value As Boolean)
            ' Toggles only on a real change, then runs a check at once: enabling picks up the
            ' current appointment without waiting a second, and disabling clears it and raises the
            ' event.
            If CheckTimer.Enabled <> value Then
                CheckTimer.Enabled = value
                CheckTimer_Elapsed(Nothing, Nothing)
            End If
        End Set
    End Property

    ''' <summary>
    ''' In test mode the search runs even when disabled and returns the match without changing the
    ''' current appointment or raising events.
    ''' </summary>
    Function Test_Appointment(TestTime As DateTime, Optional TestMode As Boolean = False) As Appointment(Of T)

        If Enabled Or TestMode Then
            Dim foundAppontment As Appointment(Of T) = Nothing
            For Each tmp As Appointment(Of T) In _Appointments.Values
                If tmp.Item(TestTime) = True Then
                    If foundAppontment IsNot Nothing Then
                        ' On equal StartTime the first one enumerated is kept.
                        If foundAppontment.StartTime < tmp.StartTime Then
                            foundAppontment = tmp
                        End If
                    Else
                        foundAppontment = tmp
                    End If
                End If
            Next
            If TestMode Then Return foundAppontment
            ' Compares references, so the event fires only when a different appointment object
            ' becomes current.
            If _CurrentAppointment IsNot foundAppontment Then
                _CurrentAppointment = foundAppontment
                RaiseChangedEvent()
            End If
        Else
            If _CurrentAppointment IsNot Nothing Then
                _CurrentAppointment = Nothing
                RaiseChangedEvent()
            End If
        End If
        Return _CurrentAppointment
    End Function

    Function NextAppointment(TestTime As DateTime) As Appointment(Of T)
        Try
            Dim CurrentAppointment As Appointment(Of T)
            If Test_Appointment(TestTime, True) IsNot Nothing Then
                CurrentAppointment = Test_Appointment(TestTime, True)
            Else
                ' Converts the horizon in days into a count of steps.
                Dim MaxTimeMinutes As Integer = CInt((MaxTestDays * 24 * 60) / TestBaseTimeSpan.TotalMinutes)
                Dim CurrentDayMinutes As Integer = 0

                Do
                    ' Time advances before testing because the start time itself was already
                    ' checked above.
                    TestTime += TestBaseTimeSpan
                    CurrentDayMinutes += 1
                    If Test_Appointment(TestTime, True) IsNot Nothing Then Exit Do
                Loop Until CurrentDayMinutes >= MaxTimeMinutes

                If Test_Appointment(TestTime, True) Is Nothing Then Return Nothing
                CurrentAppointment = Test_Appointment(TestTime, True)
            End If


            ' The copy keeps the found appointment's times but moves its dates: if StartDate is
            ' Monday, EndDate is Tuesday, and the match is on Friday, the copy runs Friday to
            ' Saturday.
            Dim tmpNextAppontment As Appointment(Of T) = CurrentAppointment.MemberwiseClone()
            tmpNextAppontment.StartDate = TestTime.Date
            tmpNextAppontment.StartTime = CurrentAppointment.StartTime
            tmpNextAppontment.EndDate = TestTime.Date + (CurrentAppointment.EndDate - CurrentAppointment.StartDate)
            tmpNextAppontment.EndTime = CurrentAppointment.EndTime

            Return tmpNextAppontment
        Catch ex As Exception
            Throw New Exception("Next appointment exception", ex)
        End Try
    End Function

    Protected Overrides Sub Finalize()
        Try
            ' Stops the timer so it does not keep firing into a finalised object.
            If CheckTimer IsNot Nothing Then CheckTimer.Stop()
        Catch ex As Exception
        End Try
        MyBase.Finalize()
    End Sub
End Class

''' <summary>
''' Copies the current appointment's fields for event listeners.
''' </summary>
Public Class CalenderEventArgs(Of T)
    Public Name As String
    Public Desription As String
    Public StartTime As TimeSpan
    Public EndTime As TimeSpan
    Public Data As T
End Class
