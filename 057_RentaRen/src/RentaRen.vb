Imports System.Timers
Imports System.Timers.Timer
Imports System.IO
Imports System.Text
Imports ProtoBuf
Imports wellevex.Tracing
Imports DevExpress.XtraScheduler

''' <summary>
''' RentaRen is just a wrapper around DevExpress's SchedulerStorage, with the 
''' addition of helper methods for searching, and events for when appointments change
''' </summary>
<ProtoContract>
Public Class RentaRen(Of T As Class)
    Inherits DevExpress.XtraScheduler.SchedulerStorage


    ''' <summary>
    ''' Timer that is used to run the check event that is used to
    ''' fire off appointment changes
    ''' </summary>
    Private WithEvents _checkTimer As System.Timers.Timer

    Private ReadOnly _checkLock As New Object()

    ''' <summary>
    ''' Event that will be fired off when the 'current' appointment
    ''' has changed.
    ''' </summary>
    Public Event OnAppointmentDataChanged As System.EventHandler(Of T)

    ''' <summary>
    ''' Protobuf field number 1 carries the whole schedule as iCalendar bytes. Changing the number
    ''' makes previously stored data unreadable.
    ''' </summary>
    <ProtoMember(1)> Private Property _serialized As Byte()

    <ProtoBeforeSerialization()>
    Private Sub BeforeSerialization()
        ' Takes the snapshot just before protobuf writes member 1. If export fails,
        ' serialization stops with an error.
        Me._serialized = Me.ToICalendar()
        If Me._serialized Is Nothing Then
            Throw New InvalidOperationException("The appointments could not be exported.")
        End If
    End Sub

    <ProtoAfterDeserialization()>
    Private Sub AfterDeserialization()
        Me.FromICalendar(Me._serialized)
        ' The buffer is only needed during the round trip, so it is dropped once the appointments
        ' are rebuilt.
        Me._serialized = Nothing
        ' Restarts the once-per-second check after restoring.
        Me._checkTimer.Start()
    End Sub

    ''' <summary>
    ''' Returns the appointments in iCalendar format (byte array from serialization)
    ''' that are stored within
    ''' </summary>
    ''' <returns>
    ''' byte array of serialization of appointments in ICalendar format
    ''' </returns>
    Public Function ToICalendar() As Byte()
        Try
            Dim exporter As iCalendarExporter(Of T) = New iCalendarExporter(Of T)(Me)
            Using stream As MemoryStream = New MemoryStream()
                exporter.Export(stream)
                stream.Position = 0
                Return stream.ToArray()
            End Using
        Catch ex As Exception
            'This might only happen in a design-time situation
        End Try

        ' Reached only when export throws, so callers must accept Nothing.
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets the data within this to the data given by 
    ''' Calendar, which should be in ICalendar format.
    ''' </summary>
    ''' <param name="Calendar">byte array in ICalendar format</param>
    Public Sub FromICalendar(ByVal Calendar As Byte())
        ' Nothing or an empty array leaves the current appointments untouched.
        If Not Calendar Is Nothing AndAlso Calendar.Length > 0 Then
            Dim importer As iCalendarImporter(Of T) = New iCalendarImporter(Of T)(Me)
            Dim stream = New MemoryStream(Calendar)
            stream.Position = 0
            ' The importer swallows its own exceptions, so a malformed calendar raises no error
            ' here.
            importer.Import(stream)
        End If
    End Sub

    ''' <summary>
    ''' Gets the very next appointment, or the next occurence of periodic
    ''' appointment
    ''' </summary>
    ''' <param name="time">time to start searching, 'now' </param>
    ''' <returns>Appointment</returns>
    Public Function GetNextAppointment(time As Date) As Appointment
        Dim nextApp As Appointment = Nothing
        Try
            ' All appointments are scanned, and the one with the earliest start at or after time
            ' is returned.
            For Each app In AllAppointments
                If app.IsRecurring Then
                    Dim index As Integer = -1
                    ' Only occurrence indices 0 through 1000 are examined. Indices that return
                    ' Nothing are passed over.
                    Do
                        index += 1
                        Dim occurance = app.GetOccurrence(index)
                        If Not occurance Is Nothing Then
                            ' An occurrence starting exactly at time counts as next.
                            If occurance.Start >= time Then
                                If nextApp Is Nothing OrElse occurance.Start < nextApp.Start Then nextApp = occurance
                                Exit Do
                            End If
                        End If
                    Loop While index < 1000
                Else


                    If app.Start >= time Then
                        If nextApp Is Nothing OrElse app.Start < nextApp.Start Then nextApp = app
                    End If
                End If
            Next
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try

        Return nextApp
    End Function

    Public ReadOnly Property HasActiveAppointment() As Boolean
        Get
            Return Not _currentAppointment Is Nothing
        End Get
    End Property

    ''' <summary>
    ''' Gets the appointment that is occuring at the given time
    ''' </summary>
    ''' <param name="time">time to check for an appointment</param>
    ''' <returns>the appointment that is active at the given time;
    ''' if there are overlapping appointments, only the first matching
    ''' one is returned</returns>
    Public Function GetAppointment(time As Date) As Appointment
        Try
            ' The query window is the one second ending at time, matching the timer period. For
            ' example, 10:00:05 gives 10:00:04 to 10:00:05.
            Dim begin As Date = time.AddSeconds(-1)
            Dim range = Me.GetAppointments(New DevExpress.XtraScheduler.TimeInterval(begin, time), False)

            ' Nothing when no appointment overlaps the window.
            Return range.FirstOrDefault
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try

        Return Nothing
    End Function

    Private Property _currentAppointment As Appointment

    ''' <summary>
    ''' Calls GetAppointment with the current time
    ''' </summary>
    ''' <returns></returns>
    Public Function GetAppointment() As Appointment
        Return GetAppointment(Now)
    End Function

    Public ReadOnly Property CurrentAppointmentData() As T
        Get
            If Not Me._currentAppointment Is Nothing Then
                Return Me._currentAppointment.CustomFields("DataTag")
            Else
                Return Nothing
            End If
        End Get
    End Property


    Public ReadOnly Property AllAppointments() As List(Of Appointment)
        Get
            ' ToList gives callers a separate list, so later inserts or deletes do not change what
            ' they iterate.
            Return Me.Appointments.Items.ToList
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me._checkTimer = New System.Timers.Timer(1000)
        Me._currentAppointment = Nothing

        ' The DataTag mapping is added only when no mapping exists yet. A storage that already has
        ' mappings keeps them as they are.
        If Me.Appointments.CustomFieldMappings.Count = 0 Then
            Me.Appointments.CustomFieldMappings.Add(New AppointmentCustomFieldMapping("DataTag", "DataTag", FieldValueType.Object))
        End If

        Me._checkTimer.Start()
    End Sub

    Public Sub New(timeZoneId As String)
        Me._checkTimer = New System.Timers.Timer(1000)
        Me._currentAppointment = Nothing
        Me.TimeZoneId = timeZoneId

        Try
            If Me.Appointments.CustomFieldMappings.Count = 0 Then
                Me.Appointments.CustomFieldMappings.Add(New AppointmentCustomFieldMapping("DataTag", "DataTag", FieldValueType.Object))
            End If
        Catch obe As Exception

        Finally
            Me._checkTimer.Start()
        End Try

    End Sub

    Public Sub New(storage As SchedulerStorage)
        Me._checkTimer = New System.Timers.Timer(1000)
        Me._currentAppointment = Nothing

        Try
            ' If storage is Nothing this line throws, and the catch skips the mapping setup. The
            ' timer still starts in Finally.
            Me.TimeZoneId = storage.TimeZoneId
            If Me.Appointments.CustomFieldMappings.Count = 0 Then
                Me.Appointments.CustomFieldMappings.Add(New AppointmentCustomFieldMapping("DataTag", "DataTag", FieldValueType.Object))
            End If

            If storage IsNot Nothing Then
                Me.Appointments.AddRange(storage.Appointments.Items.ToArray)
            End If
        Catch obe As Exception

        Finally
            Me._checkTimer.Start()
        End Try

    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread from the timer, and also synchronously from the appointment
    ''' change handlers. OnAppointmentDataChanged handlers must marshal to the UI themselves.
    ''' </summary>
    Private Sub checkTimer_Elapsed(sender As Object, e As ElapsedEventArgs) Handles _checkTimer.Elapsed
        Try
            Dim changed As Boolean = False
            Dim data As T = Nothing
            SyncLock _checkLock
                Dim app = Me.GetAppointment()
                ' Fires on any change in the active appointment, including to or from none. When none
                ' is active, the data passed is Nothing.
                If Not Me.AppointmentsAreEqual(_currentAppointment, app) Then
                    _currentAppointment = app
                    data = Me.CurrentAppointmentData
                    changed = True
                End If
            End SyncLock
            If changed Then
                RaiseEvent OnAppointmentDataChanged(Me, data)
            End If
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        Finally
            ' Restarting in Finally keeps the check alive after an exception.
            _checkTimer?.Start()
        End Try
    End Sub

    ''' <summary>
    ''' Used to compare two appointments
    ''' </summary>
    ''' <param name="appointment_A"></param>
    ''' <param name="appointment_B"></param>
    ''' <returns>
    ''' True if the appointments are equal, otherwise false
    ''' </returns>
    Private Function AppointmentsAreEqual(appointment_A As Appointment, appointment_B As Appointment) As Boolean
        Try
            ' Two missing appointments count as unchanged, so no event fires while nothing is
            ' scheduled.
            If appointment_A Is Nothing And appointment_B Is Nothing Then Return True
            If appointment_A Is Nothing OrElse appointment_B Is Nothing Then Return False
            ' The same appointment, or occurrences of the same pattern with the same RecurrenceIndex,
            ' count as equal.
            If appointment_A Is appointment_B Then Return True
            If appointment_A.RecurrencePattern IsNot Nothing AndAlso appointment_A.RecurrencePattern Is appointment_B.RecurrencePattern AndAlso appointment_A.RecurrenceIndex = appointment_B.RecurrenceIndex Then Return True

            Return False
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try

        Return False
    End Function

    Private Sub RentaRen_AppointmentsChanged(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.PersistentObjectsEventArgs) Handles MyBase.AppointmentsChanged, MyBase.AppointmentsDeleted, MyBase.AppointmentsInserted
        ' Re-runs the check immediately when appointments change, without waiting for the next
        ' tick.
        checkTimer_Elapsed(Nothing, Nothing)
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso _checkTimer IsNot Nothing Then
            _checkTimer.Stop()
            _checkTimer.Dispose()
            _checkTimer = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class

''' <summary>
''' Since the ICalendar importing/exporting classes are frustrating, this class simplifies it
''' </summary>
''' <typeparam name="T">Class to be serialized/deserialized</typeparam>
Public Class iCalendarExporter(Of T As Class)
    Inherits DevExpress.XtraScheduler.iCalendar.iCalendarExporter

    Public Sub New(ByVal storage As SchedulerStorageBase)
        MyBase.New(storage)
    End Sub

    Public Sub New(ByVal storage As SchedulerStorageBase, ByVal appointments As AppointmentBaseCollection)
        MyBase.New(storage, appointments)
    End Sub

    Protected Overrides Sub InitEventCustomFields(ByVal customProperties As DevExpress.XtraScheduler.iCalendar.Components.iCalendarPropertyCollection, ByVal fields As DevExpress.XtraScheduler.CustomFieldCollection)
        ' The identifier must stay "DataTag", the text the importer searches for in property
        ' names.
        Dim exchanger As iCalendarCustomFieldExchanger(Of T) = New iCalendarCustomFieldExchanger(Of T)("DataTag")
        exchanger.AddCustomProperties(customProperties, fields)
    End Sub
End Class

''' <summary>
''' Since the ICalendar importing/exporting classes are frustrating, this class simplifies it
''' </summary>
''' <typeparam name="T">Class to be serialized/deserialized</typeparam>
Public Class iCalendarImporter(Of T As Class)
    Inherits DevExpress.XtraScheduler.iCalendar.iCalendarImporter


    Public Sub New(ByVal storage As SchedulerStorageBase)
        MyBase.New(storage)
    End Sub

    Public Overrides Sub Import(ByVal stream As Stream)
        Try
            ' Rewinds so the import reads from the start, wherever the caller left the stream.
            stream.Position = 0

            MyBase.Import(stream)
        Catch ex As Exception
            'We need this here in case there's a problem with the importing algorithm
        End Try
    End Sub


    Protected Overrides Sub ImportEvent(ByVal appointment As Appointment, ByVal ev As DevExpress.XtraScheduler.iCalendar.Components.VEvent)

        Dim data As Byte() = Nothing

        For Each prop In ev.CustomProperties

            ' Contains is used because the exported name is the full name built by
            ' GetFullPropertyName. If several properties match, the last one wins.
            If prop.Name.Contains("DataTag") Then
                data = stringToByte(CStr(prop.GetValue()))
            End If
        Next

        If Not data Is Nothing Then
            appointment.CustomFields("DataTag") = Deserialize(Of T)(data)
        End If

        MyBase.ImportEvent(appointment, ev)
    End Sub

End Class

''' <summary>
''' Since the ICalendar importing/exporting classes are frustrating, this class simplifies it
''' </summary>
''' <typeparam name="T">The typeparam of the RentaRen</typeparam>
Public Class iCalendarCustomFieldExchanger(Of T As Class)
    Inherits DevExpress.XtraScheduler.iCalendar.Native.iCalendarCustomFieldExchangeHelper

    Public Sub New(propertyNameIdentifier As String)
        MyBase.New(propertyNameIdentifier)
    End Sub

    Public Overrides ReadOnly Property PropertyName As String
        Get
            Return MyBase.PropertyName
        End Get
    End Property

    Public Sub AddCustomProperties(customProperties As DevExpress.XtraScheduler.iCalendar.Components.iCalendarPropertyCollection, fields As CustomFieldCollection)
        Dim data As T = fields("DataTag")
        Dim fullTagName As String = Me.GetFullPropertyName("DataTag")
        ' Serialize returns Nothing for Nothing data. The check below then adds no property, so
        ' appointments without data export no DataTag.
        Dim serializedData = Serialize(Of T)(data)
        If Not data Is Nothing Then
            ' Two lowercase hex digits per byte. For example, bytes 0A FF become "0aff".
            Dim hexData = byteToString(serializedData)
            Dim customProp As DevExpress.XtraScheduler.iCalendar.Components.CustomProperty = New DevExpress.XtraScheduler.iCalendar.Components.CustomProperty(fullTagName, hexData)
            customProperties.Add(customProp)
        End If
    End Sub
End Class

''' <summary>
''' Just a simple container for the serializing functions
''' </summary>
Public Module Serializing
    Public Function Serialize(Of T As Class)(ObjectToSerialize As T) As Byte()
        ' Nothing in gives Nothing out, with no empty payload.
        If ObjectToSerialize Is Nothing Then Return Nothing

        Dim stream = New MemoryStream()

        ProtoBuf.Serializer.Serialize(Of T)(stream, ObjectToSerialize)

        stream.Position = 0
        Return stream.ToArray()
    End Function

    Public Function Deserialize(Of T As Class)(SerializedMessage As Byte()) As T
        Dim stream As MemoryStream = New MemoryStream(SerializedMessage)
        stream.Position = 0

        Return ProtoBuf.Serializer.Deserialize(Of T)(stream)
    End Function

    Public Function byteToString(ByVal value As Byte()) As String
        Dim valueString As StringBuilder = New StringBuilder(value.Length * 2)

        For Each ByteVal As Byte In value
            valueString.AppendFormat("{0:x2}", ByteVal)
        Next

        Return valueString.ToString()
    End Function

    Public Function stringToByte(ByVal value As String) As Byte()
        Dim valueLength As Integer = value.Length
        ' CInt rounds half to even. 5 characters give 2 bytes and the trailing character is
        ' ignored. 7 characters give 4 bytes, and the last one stays 0. An empty string gives an
        ' empty array.
        Dim byteArray(CInt(valueLength / 2) - 1) As Byte
        Dim byteItemString As String = String.Empty

        Dim index As Integer = 0

        For Each stringChar As Char In value
            byteItemString += stringChar

            If byteItemString.Length = 2 Then
                ' Throws FormatException on a non-hex pair. Upper or lower case digits are
                ' accepted.
                byteArray(index) = Convert.ToByte(byteItemString, 16)
                index += 1
                byteItemString = String.Empty
            End If
        Next

        Return byteArray
    End Function
End Module
