Imports wellevex.Tracing
Imports wellevex.Versioning
Imports VellaTo

Imports ProtoBuf


	''' <summary>
	''' Dieses Objekt enthält die Logik zum Zählen und Buchen von Feature-Lizenzen
	''' </summary>
	''' <remarks></remarks>
<ProtoContract> Public Class Feature

	''' <summary>
	''' Enthält das Trace-Objekt für dieses Modul.
	''' </summary>
	''' <remarks></remarks>
	Private ReadOnly Trace As New Trace(TraceFacilities.LicensingTraceFacility, TraceSwitches.LicensingTraceSwitch, AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly()))

	''' <summary>
	''' Ein neues Feature-angebot wurde angenommen.
	''' </summary>
	Public Event FeatureBooked As EventHandler(Of FeatureUsageChangedEventArgs)
	''' <summary>
	''' Ein Feature wurde freigegeben.
	''' </summary>
	Public Event FeatureUnbooked As EventHandler(Of FeatureUsageChangedEventArgs)

	''' <summary>
	''' Guards both lists and the booked count. The property setter, RequestLicense and
	''' ReleaseLicenseAndCancelRequest take it. SyncLock is re-entrant, so ServeRequestedLicenses
	''' can call RequestLicense while the caller still holds it.
	''' </summary>
	Private ReadOnly _BookLock As New Object

	<ProtoMember(1)> Private _featureType As FeatureType 'type of feature
	<ProtoMember(2)> Private _totalNumberOfLicenses As Integer 'Wie viele Lizenzen stehen insgesamt zur Verfügung?
	''' <summary>
	''' Order matters. When the total shrinks, the most recently booked users lose their licences
	''' first.
	''' </summary>
	<ProtoMember(3)> Private ReadOnly _bookedBy As LinkedHashList(Of FeatureUser) 'Welcher Sensor belegt gerade wie viele Lizenzen?
	''' <summary>
	''' This is only recomputed from _bookedBy.Count in UpdateBookedLicenses, which must run after
	''' every list change.
	''' </summary>
	<ProtoMember(4)> Friend _numberOfBookedLicenses As Integer 'number of licenses taken
	<ProtoMember(5)> Friend _featureName As String
	''' <summary>
	''' This queue has no ProtoMember, so it is never serialized and starts empty after
	''' deserialization. Its head is served first.
	''' </summary>
	Private ReadOnly _requestedBy As LinkedHashList(Of FeatureUser) 'who requests a license? (always lower priority than licensed clients!)

	''' <summary>
	''' Type of the feature.
	''' </summary>
	Public ReadOnly Property FeatureType As FeatureType
		Get
			Return _featureType
		End Get
	End Property

	''' <summary>
	''' Anzahl der verfügbaren (also insgesamt lizensierten) Feature-Lizenzen
	''' </summary>
	''' <remarks></remarks>
	Public Property TotalNumberOfLicenses As Integer
		Get
			Return _totalNumberOfLicenses
		End Get
		Friend Set(value As Integer)
			Try
				SyncLock _BookLock
					Dim old As Integer = _totalNumberOfLicenses

					' Only a real change rebalances; an equal value does nothing. Negative values
					' become 0. Example: going from 5 to 3 with 5 booked releases the two
					' last-booked users.
					If value < old Then
						_totalNumberOfLicenses = Math.Max(0, value)
						ReleaseAmountOfUnavailableLicensesAndRequestAgain()
					ElseIf value > old Then
						_totalNumberOfLicenses = Math.Max(0, value)
						ServeRequestedLicenses()
					End If
				End SyncLock
			Catch ex As Exception
				Trace.Error(ex)
			End Try
		End Set
	End Property

	''' <summary>
	''' All features has to be booked by a feature user. This property shall be NOT edited directly.
	''' </summary>
	''' <remarks></remarks>
	Public ReadOnly Property BookedBy As IEnumerable(Of FeatureUser)
		Get
			Try
				Return _bookedBy
			Catch ex As Exception
				Trace.Error(ex)
			End Try

			Return Nothing
		End Get
	End Property

	''' <summary>
	''' Number of licenses booked.
	''' </summary>
	''' <remarks></remarks>
	Public ReadOnly Property NumberOfBookedLicenses As Integer
		Get
			Return _numberOfBookedLicenses
		End Get
	End Property

	''' <summary>
	''' Feature name.
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public ReadOnly Property FeatureName As String
		Get
			Return _featureName
		End Get
	End Property

	''' <summary>
	''' Add featureUser to _requestedBy. Request will be answered once someone releases the license.
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public ReadOnly Property RequestedBy As IEnumerable(Of FeatureUser)
		Get
			Try
				Return _requestedBy
			Catch ex As Exception
				Trace.Error(ex)
			End Try

			Return Nothing
		End Get
	End Property

	''' <summary>
	''' Returns the number of available feature licenses.
	''' Note: This number may by NEGATIVE if the feature is used by an OLD sensor! This feature is implied so that no more new licenses can be used in the future.
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public ReadOnly Property AvailableLicenses As Integer
		Get
			Try
				Return TotalNumberOfLicenses - _numberOfBookedLicenses
			Catch ex As Exception
				Trace.Error(ex)
			End Try

			Return 0
		End Get
	End Property

	''' <summary>
	''' Initializes a new instance of <see cref="Feature"/>.
	''' </summary>
	''' <param name="featureType"></param>
	''' <param name="featureName"></param>
	Public Sub New(featureType As FeatureType, featureName As String)
		' Negative feature types are rejected.
		If CInt(featureType) < 0 Then Throw New ArgumentOutOfRangeException("featureType")
		If String.IsNullOrEmpty(featureName) Then Throw New ArgumentNullException("featureName")

		_featureType = featureType
		_featureName = featureName
		_bookedBy = New LinkedHashList(Of FeatureUser)($"Feature {featureName}: Booked-by list")
		_requestedBy = New LinkedHashList(Of FeatureUser)($"Feature {featureName}: Requested-by list")
	End Sub

	''' <summary>
	''' Initializes a new instance of <see cref="Feature"/> (just for serialization).
	''' </summary>
	Public Sub New()
		_bookedBy = New LinkedHashList(Of FeatureUser)("Feature -: Booked-by list")
		_requestedBy = New LinkedHashList(Of FeatureUser)("Feature -: Requested-by list")
		' FeatureType is still at its default here, so the trace head does not name the
		' deserialized type.
		Trace.Head = ToString() & ": "
	End Sub

	''' <exclude />
	Public Overrides Function ToString() As String
		Try
			Return $"Feature {FeatureType}"
		Catch ex As Exception
			Trace.Error(ex)
		End Try

		Return "Feature"
	End Function

	''' <summary>
	''' Updates the counted feature licences after booking or unbooking ones.
	''' </summary>
	''' <remarks></remarks>
	Private Sub UpdateBookedLicenses()
		Try
			' AvailableLicenses depends on this count, so the count must be refreshed before the
			' queue is served.
			_numberOfBookedLicenses = _bookedBy.Count

			Trace.Verbose("Available licenses: ", AvailableLicenses, " / ", TotalNumberOfLicenses)
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Serviert alle Sensoren aus _requestedBy so oft, wie es freie Lizenzen gibt.
	''' Vorsicht: für eine korrekte Berechnung muss vorher UpdateBookedLicenses() aufgerufen worden sein!
	''' </summary>
	''' <remarks></remarks>
	Private Sub ServeRequestedLicenses()
		Try
			' Stops when licences run out or nobody is waiting. Users who were pushed back by a
			' reduction sit at the head and are served first.
			While (AvailableLicenses > 0 AndAlso Not _requestedBy.IsEmpty)
				Dim featureUser As FeatureUser = _requestedBy.First

				' Only users served from the queue are notified here. Direct callers learn the
				' result from the return value.
				If RequestLicense(featureUser) Then featureUser.OnFeatureBooked(FeatureType)
			End While
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Checks whether an user can get a license.
	''' </summary>
	''' <param name="featureUser">The feature user.</param>
	''' <returns>true if <paramref name="featureUser"/> successfully booked a license; otherwise, false.</returns>
	''' <remarks></remarks>
	Friend Function RequestLicense(featureUser As FeatureUser) As Boolean
		If featureUser Is Nothing Then
			Trace.[Error]("Feature user is nothing.")
			Return False
		End If
		SyncLock _BookLock
			Try
				' A repeated request from a booked user returns True without taking a second
				' licence.
				If _bookedBy.Contains(featureUser) Then
					Trace.Info(featureUser, " already booked.")

					Return True
				End If

				If AvailableLicenses > 0 Then 'reservier Lizenzen and move feature user
					_bookedBy.AddLast(featureUser)

					' Handlers run while _BookLock is held.
					RaiseEvent FeatureBooked(Me, New FeatureUsageChangedEventArgs(Me, featureUser))

					_requestedBy.Remove(featureUser)

					Trace.Info("Booked for ", featureUser)

					Return True
				Else 'add feature user to _requestedBy
					' A refused user waits at the end of the queue until a licence is released or
					' the total rises.
					_requestedBy.AddLast(featureUser)

					Trace.Info("Booking for ", featureUser, " failed.")

					Return False
				End If
			Catch ex As Exception
				Trace.Error(ex)
			Finally
				' Runs on every path, including the early Return statements, so the count never
				' lags the list.
				UpdateBookedLicenses()
			End Try
		End SyncLock

		' Reached only when an exception was caught.
		Return False
	End Function

	''' <summary>
	''' Cancel all operations of <paramref name="featureUser"/> and serve requests.
	''' </summary>
	''' <param name="featureUser">The feature user.</param>
	''' <remarks></remarks>
	Friend Sub ReleaseLicenseAndCancelRequest(featureUser As FeatureUser)
		If featureUser Is Nothing Then
			Trace.Error("Feature user is nothing.")
			Return
		End If
		SyncLock _BookLock
			' The queue is served only if a licence was actually freed.
			Dim raiseEvent_ServeRequests As Boolean = False

			Try
				If _bookedBy.Remove(featureUser) Then
					RaiseEvent FeatureUnbooked(Me, New FeatureUsageChangedEventArgs(Me, featureUser))

					Trace.Info("Released for ", featureUser)

					raiseEvent_ServeRequests = True
				Else
					Trace.Verbose(featureUser, " had not booked.")
				End If

				' Removing the user from both lists ensures a released user is never booked again
				' later from the queue.
				If _requestedBy.Remove(featureUser) Then
					Trace.Info("Cancel license request for ", featureUser)
				Else
					Trace.Verbose(featureUser, " had no license request.")
				End If
			Catch ex As Exception
				Trace.Error(ex)
			Finally
				UpdateBookedLicenses()

				' Serving runs after the recount so the freed licence shows up in
				' AvailableLicenses.
				If raiseEvent_ServeRequests Then ServeRequestedLicenses()
			End Try
		End SyncLock
	End Sub

	''' <summary>
	''' Release licenses and move back to the start of requests if total number of licenses has been reduced and
	''' NumberOfAvailableLicenses has became negative.
	''' </summary>
	Private Sub ReleaseAmountOfUnavailableLicensesAndRequestAgain()
		Try
			'Aktuelle Daten ermitteln 
			While (AvailableLicenses < 0 AndAlso Not _bookedBy.IsEmpty)
				' Removes the last-booked user on each pass until AvailableLicenses is no longer
				' negative. Example: total 3 with 5 booked gives two passes.
				Dim featureUser As FeatureUser = _bookedBy.Last
				Try
					Trace.Info("Release unavaliable license for ", featureUser, " and request again")
					_bookedBy.RemoveLast()

					RaiseEvent FeatureUnbooked(Me, New FeatureUsageChangedEventArgs(Me, featureUser))

					' Each user goes to the head of the queue, so the released users end up in
					' their original booking order. Example: with A..E booked, E and then D are
					' released, and the queue becomes D, E.
					_requestedBy.AddFirst(featureUser)
				Catch ex As Exception
					Trace.Error(ex)
				Finally
					' Without this recount AvailableLicenses stays negative and the loop would not
					' end.
					UpdateBookedLicenses()

					' In Finally so the user is told of the loss even if queueing fails.
					featureUser.OnFeatureUnbooked(FeatureType)
				End Try
			End While
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub
End Class
