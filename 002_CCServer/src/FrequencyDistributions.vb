Imports VellaTo

''' <summary>
''' One FrequencyDistribution per id, fed through a FIFO of recent events. The oldest events are
''' removed again, so each distribution acts as a rolling window of about MaxNumberOfEventsPerSkill
''' events.
''' </summary>
Public Class FrequencyDistributions
	Public _FrequencyDistributions As New Concurrent.ConcurrentDictionary(Of Integer, FrequencyDistribution)
	Public MaxNumberOfEventsPerSkill As Integer = 30000
	''' <summary>
	''' Shared and keyed only by id. All instances, such as the five global distributions, therefore
	''' use one queue per id, and the limit is checked against that combined queue. Each tuple keeps
	''' its own distribution, so removal always hits the distribution the event came from.
	''' </summary>
	Private Shared _OldEvents As New Dictionary(Of Integer, Concurrent.ConcurrentQueue(Of EventTupel))
	Private Shared NewEventQueueLock As New Object
	Private NewFrequencyDistributionLock As New Object

	Public Sub Add(ByVal Campaign As GeneralDefinitions.Struct_Campaign, ByVal value As Double)
		Try
			If Campaign IsNot Nothing Then
				Add(Campaign.ID, value)
			End If
		Catch ex As Exception
			GlobalElements.CampaignTrace.Error(ex)
		End Try
	End Sub

	Public Sub Add(ByVal id As Integer, ByVal value As Double)
		Try
			' Returns at once, and the value is recorded later on a thread-pool thread. A read
			' right after Add may not see the value yet, and the order of concurrent adds is not
			' fixed.
			System.Threading.ThreadPool.QueueUserWorkItem(Sub()
															  Try
																  _Add(id, value)
															  Catch ex As Exception
																  GlobalElements.CampaignTrace.Error(ex)
															  End Try
														  End Sub)
		Catch ex As Exception
			GlobalElements.CampaignTrace.Error(ex)
		End Try
	End Sub

	Public Sub _Add(ByVal id As Integer, ByVal value As Double)
		Try

			' old version using a Queue
			Dim IntegerValue As Integer = CInt(Fix(value))
			' The lookup and the add share one lock so that two threads seeing a missing id add
			' only one distribution for it.
			Dim Distribution As FrequencyDistribution = Nothing
			SyncLock NewFrequencyDistributionLock
				If Not _FrequencyDistributions.TryGetValue(id, Distribution) Then
					' Add new Frequency Distribution
					Distribution = New FrequencyDistribution
					_FrequencyDistributions.TryAdd(id, Distribution)
				End If
			End SyncLock
			' The event is added to the distribution before it is queued. The queue therefore
			' never holds an event that its distribution lacks.
			Distribution.AddEvent(IntegerValue)
			' DeQueue Events
			Dim EventQueue As Concurrent.ConcurrentQueue(Of EventTupel) = Nothing
			SyncLock NewEventQueueLock
				If Not _OldEvents.TryGetValue(id, EventQueue) Then
					EventQueue = New Concurrent.ConcurrentQueue(Of EventTupel)
					_OldEvents.Add(id, EventQueue)
				End If
			End SyncLock
			EventQueue.Enqueue(New EventTupel With {.FrequencyDistribution = Distribution, .Value = IntegerValue})
			' Only one event is dequeued per add. With the limit at 30000, the 30001st event in
			' the queue removes the oldest, so the queue stays near the limit instead of shrinking
			' below it.
			If EventQueue.Count > MaxNumberOfEventsPerSkill Then ' Dequeue Old Events
				Dim OldEvent As EventTupel = Nothing
				If EventQueue.TryDequeue(OldEvent) Then
					With OldEvent
						.FrequencyDistribution.RemoveEvent(.Value)
					End With
				End If
			End If
		Catch ex As Exception
			GlobalElements.CampaignTrace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Returns Nothing for an id without a distribution.
	''' </summary>
	Default Public ReadOnly Property [GetHistogramms](ByVal id As Integer) As FrequencyDistribution
		Get
			Try
				If _FrequencyDistributions.ContainsKey(id) Then
					Return _FrequencyDistributions(id)
				Else
					Return Nothing
				End If
			Catch ex As Exception
				GlobalElements.CampaignTrace.Error(ex)
			End Try
			Return Nothing
		End Get
	End Property

	Public Function ProbabilityOfEventWithinInterval(ByVal Campaign As GeneralDefinitions.Struct_Campaign, ByVal LowerBoundOfInterval As Integer, ByVal Width As Integer, Optional ByVal DefaultValue As Double = 0.0) As Double
		Return ProbabilityOfEventWithinInterval(Campaign.ID, LowerBoundOfInterval, Width, DefaultValue)
	End Function

	''' <summary>
	''' DefaultValue applies only when no distribution exists for the id. A sparse but existing
	''' distribution is still evaluated by Probability.
	''' </summary>
	Public Function ProbabilityOfEventWithinInterval(ByVal id As Integer, ByVal LowerBoundOfInterval As Integer, ByVal Width As Integer, Optional ByVal DefaultValue As Double = 0.0) As Double
		If _FrequencyDistributions.ContainsKey(id) Then
			Return _FrequencyDistributions(id).Probability(Lowerbound:=LowerBoundOfInterval, Width:=Width)
		Else
			Return DefaultValue
		End If
	End Function

	Public Function Frequency(ByVal Campaign As GeneralDefinitions.Struct_Campaign, ByVal Point As Integer) As Integer
		Return Frequency(Campaign.ID, Point)
	End Function

	Public Function Frequency(ByVal id As Integer, ByVal Point As Integer) As Integer
		If _FrequencyDistributions.ContainsKey(id) Then
			Return _FrequencyDistributions(id).Frequency(Point)
		Else
			Return 0
		End If
	End Function

	Public Function SumOfFrequencies(ByVal Campaign As GeneralDefinitions.Struct_Campaign, ByVal LowerBoundOfSampleSpace As Integer) As Integer
		Return SumOfFrequencies(Campaign.ID, LowerBoundOfSampleSpace)
	End Function

	Public Function SumOfFrequencies(ByVal Campaign As GeneralDefinitions.Struct_Campaign, ByVal LowerBound As Integer, ByVal Width As Integer) As Integer
		Return SumOfFrequencies(Campaign.ID, LowerBound, Width)
	End Function

	Public Function SumOfFrequencies(ByVal id As Integer, ByVal LowerBoundOfSampleSpace As Integer) As Integer
		If _FrequencyDistributions.ContainsKey(id) Then
			Return _FrequencyDistributions(id).SumOfFrequencies(LowerBoundOfSampleSpace)
		Else
			Return 0
		End If
	End Function

	Public Function SumOfFrequencies(ByVal id As Integer, ByVal LowerBound As Integer, ByVal Width As Integer) As Integer
		If _FrequencyDistributions.ContainsKey(id) Then
			Return _FrequencyDistributions(id).SumOfFrequencies(LowerBound, Width)
		Else
			Return 0
		End If
	End Function

	Public Function Average(ByVal Campaign As GeneralDefinitions.Struct_Campaign, Optional ByVal DefaultValue As Double = 0.0) As Double
		If Campaign Is Nothing Then Return DefaultValue
		Return Average(Campaign.ID, DefaultValue)
	End Function

	''' <summary>
	''' returns the average duration of an event
	''' </summary>
	''' <param name="id"></param>
	''' <param name="DefaultValue"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function Average(ByVal id As Integer, Optional ByVal DefaultValue As Double = 0.0) As Double
		If _FrequencyDistributions.ContainsKey(id) Then
			Return _FrequencyDistributions(id).Average(DefaultValue)
		Else
			Return DefaultValue
		End If
	End Function

	''' <summary>
	''' returns the minimum of the given events
	''' </summary>
	''' <param name="Campaign"></param>
	''' <param name="DefaultValue"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function Min(ByVal Campaign As GeneralDefinitions.Struct_Campaign, Optional ByVal DefaultValue As Double = 0.0) As Double
		If Campaign Is Nothing Then Return DefaultValue
		Return Min(Campaign.ID, DefaultValue)
	End Function

	''' <summary>
	''' returns the minimum of the given events
	''' </summary>
	''' <param name="id"></param>
	''' <param name="DefaultValue"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function Min(ByVal id As Integer, Optional ByVal DefaultValue As Double = 0.0) As Double
		' Once a distribution exists, DefaultValue is ignored even if it holds no events.
		If _FrequencyDistributions.ContainsKey(id) Then
			Return _FrequencyDistributions(id).Min
		Else
			Return DefaultValue
		End If
	End Function

	''' <summary>
	''' returns the maximum of the given events
	''' </summary>
	''' <param name="Campaign"></param>
	''' <param name="DefaultValue"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function Max(ByVal Campaign As GeneralDefinitions.Struct_Campaign, Optional ByVal DefaultValue As Double = 0.0) As Double
		If Campaign Is Nothing Then Return DefaultValue
		Return Max(Campaign.ID, DefaultValue)
	End Function

	''' <summary>
	''' returns the maximum of the given events
	''' </summary>
	''' <param name="id"></param>
	''' <param name="DefaultValue"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function Max(ByVal id As Integer, Optional ByVal DefaultValue As Double = 0.0) As Double
		If _FrequencyDistributions.ContainsKey(id) Then
			Return _FrequencyDistributions(id).Max
		Else
			Return DefaultValue
		End If
	End Function

	Public Function NumberOfEvents(ByVal Campaign As GeneralDefinitions.Struct_Campaign) As Integer
		Return NumberOfEvents(Campaign.ID)
	End Function

	Public Function NumberOfEvents(ByVal id As Integer) As Integer
		If _FrequencyDistributions.ContainsKey(id) Then
			Return _FrequencyDistributions(id).NumberOfEvents
		Else
			Return 0
		End If
	End Function

	Public Function SumOfValues(ByVal id As Integer) As Integer
		If _FrequencyDistributions.ContainsKey(id) Then
			Return _FrequencyDistributions(id).SumOfValues
		Else
			Return 0
		End If
	End Function

	Public Function ContainsKey(ByVal ID As Integer) As Boolean
		Return _FrequencyDistributions.ContainsKey(ID)
	End Function

#Region " 2 Histogramms "
	''' <summary>
	''' returns the average duration of an event, if both given histogramms are filled with minimum one element, else returns DefaultValue
	''' </summary>
	''' <param name="Campaign"></param>
	''' <param name="Histogramm1"></param>
	''' <param name="Histogramm2"></param>
	''' <param name="DefaultValue"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function Average(ByVal Campaign As GeneralDefinitions.Struct_Campaign, _
								   ByVal Histogramm1 As FrequencyDistributions, _
								   ByVal Histogramm2 As FrequencyDistributions, _
								   Optional ByVal DefaultValue As Double = 0.0) As Double
		Return Average(Campaign.ID, Histogramm1, Histogramm2, DefaultValue)
	End Function

	''' <summary>
	''' returns the average duration of an event, if both given histogramms are filled with minimum one element, else returns DefaultValue
	''' </summary>
	''' <param name="id"></param>
	''' <param name="Histogramm1"></param>
	''' <param name="Histogramm2"></param>
	''' <param name="DefaultValue"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function Average(ByVal id As Integer, _
								   ByVal Histogramm1 As FrequencyDistributions, _
								   ByVal Histogramm2 As FrequencyDistributions, _
								   Optional ByVal DefaultValue As Double = 0.0) As Double
		' Pooled mean weighted by event counts. For example, sums 100 and 50 over 10 and 5 events
		' give 150 / 15 = 10. If either histogram is empty, DefaultValue is returned even when the
		' other holds events.
		If Histogramm1.NumberOfEvents(id) > 0 AndAlso Histogramm2.NumberOfEvents(id) > 0 Then
			Return (Histogramm1.SumOfValues(id) + Histogramm2.SumOfValues(id)) / _
				   (Histogramm1.NumberOfEvents(id) + Histogramm2.NumberOfEvents(id))
		Else
			Return DefaultValue
		End If
	End Function

	''' <summary>
	''' returns the sum of values
	'''     holds
	'''         sum of all events in both given param histogramms if both given param histogramms are filled with minimum one element, else returns DefaultValue
	''' </summary>
	''' <param name="Campaign"></param>
	''' <param name="Histogramm1"></param>
	''' <param name="Histogramm2"></param>
	''' <param name="DefaultValue"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function SumOfValues(ByVal Campaign As GeneralDefinitions.Struct_Campaign, _
									   ByVal Histogramm1 As FrequencyDistributions, _
									   ByVal Histogramm2 As FrequencyDistributions, _
									   Optional ByVal DefaultValue As Double = 0.0) As Double
		Return SumOfValues(Campaign.ID, Histogramm1, Histogramm2, DefaultValue)
	End Function

	''' <summary>
	''' returns the sum of values
	'''     holds
	'''         sum of all events in both given param histogramms if both given param histogramms are filled with minimum one element, else returns DefaultValue
	''' </summary>
	''' <param name="id"></param>
	''' <param name="Histogramm1"></param>
	''' <param name="Histogramm2"></param>
	''' <param name="DefaultValue"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function SumOfValues(ByVal id As Integer, ByVal Histogramm1 As FrequencyDistributions, _
									   ByVal Histogramm2 As FrequencyDistributions, _
									   Optional ByVal DefaultValue As Double = 0.0) As Double
		' Returns DefaultValue unless both histograms hold events for the id, even if one of them
		' alone would give a sum.
		If Histogramm1.NumberOfEvents(id) > 0 AndAlso Histogramm2.NumberOfEvents(id) > 0 Then
			Return Histogramm1.SumOfValues(id) + Histogramm2.SumOfValues(id)
		Else
			Return DefaultValue
		End If
	End Function

	Public Shared Function ProbabilityOfPositives(ByVal Campaign As GeneralDefinitions.Struct_Campaign, _
												  ByVal HistoPositives As FrequencyDistributions, _
												  ByVal HistoNegatives As FrequencyDistributions, _
												  ByVal LowerBound As Double, _
												  ByVal Width As Double, _
												  Optional ByVal DefaultResult As Double = 0.0R) As Double
		'------------------------------------------------------------------------------------------------------------------
		'   Note:
		'       HistoPositives contains statistics of disconnects
		'       HistoNegatives contains statistics of disconnects for partial amount
		'
		'       assume HistoNegatives does only contain negative events issued with sources RobinsonList, CallerOnVacation, InternalAnsweringMachine or InternalNoHuman
		'       otherwise if negative events among numbers with source InternalCustomerReject or ExternalBusy occur the PropabilityOfPositives gets distorted
		'------------------------------------------------------------------------------------------------------------------
		Dim CumulatedProbability As Integer = HistoPositives.SumOfFrequencies(Campaign, CInt(LowerBound), CInt(Width))
		' The denominator covers all positive and negative events from LowerBound upward, not just
		' those inside the interval.
		Dim PositiveEvents As Integer = HistoPositives.SumOfFrequencies(Campaign, CInt(LowerBound))
		Dim NegativeEvents As Integer = HistoNegatives.SumOfFrequencies(Campaign, CInt(LowerBound))
		Dim TotalEvents As Integer = PositiveEvents + NegativeEvents
		' 50 or fewer events are treated as too few and yield DefaultResult. Example: 30 positives
		' in the interval, with 60 positive and 40 negative events in total, give 30 / 100 = 0.3.
		If TotalEvents > 50 Then
			Dim Result As Double = CumulatedProbability / TotalEvents
			' A result outside [0, 1] is traced with its counts and replaced by DefaultResult.
			If Result < 0 OrElse Result > 1 Then
				GlobalElements.CampaignTrace.Info("Call Statistics Error ", ", P " & Result & ", lower bound " & LowerBound & ", width " & Width & ", positives " & CumulatedProbability & ", total positive events " & PositiveEvents & ", total negative events " & NegativeEvents & ", total events " & TotalEvents)
				Return DefaultResult
			Else
				Return Result
			End If
		Else
			Return DefaultResult
		End If
	End Function

	Public Shared Function ProbabilityOfPositiveEventAtPoint(ByVal Campaign As GeneralDefinitions.Struct_Campaign, ByVal HistoPositives As FrequencyDistributions, ByVal HistoNegatives As FrequencyDistributions, ByVal LowerBoundOfSampleSpace As Double, ByVal Point As Double, Optional ByVal DefaultResult As Double = 0.0) As Double
		' A point before the start of the sample space has probability 0.
		If LowerBoundOfSampleSpace > Point Then Return 0
		Dim TotalEvents As Integer = HistoPositives.SumOfFrequencies(Campaign, CInt(LowerBoundOfSampleSpace)) + HistoNegatives.SumOfFrequencies(Campaign, CInt(LowerBoundOfSampleSpace))
		If TotalEvents > 50 Then
			' The frequency at one second, divided by all events from LowerBoundOfSampleSpace
			' upward. The same threshold of more than 50 events applies.
			Return HistoPositives.Frequency(Campaign, CInt(Point)) / TotalEvents
		Else
			Return DefaultResult
		End If
	End Function

	Public Shared Function CombindedProbability(ByVal Campaign As GeneralDefinitions.Struct_Campaign, Histo1Positives As FrequencyDistributions, Histo1Negatives As FrequencyDistributions, Histo2 As FrequencyDistributions, LowerBound As Double, Width As Double, Optional DefaultResult As Double = 0.0) As Double
		' With fewer than 10 positive events, no sum is attempted.
		If Histo1Positives.NumberOfEvents(Campaign) < 10 Then Return DefaultResult
		Dim Result As Double = 0
		' Sums P(positive at LowerBound + t) times P(Histo2 event within Width - t - 1 seconds).
		' For Width 3, t = 0 uses a 2-second window and t = 1 a 1-second window. Width below 2
		' gives 0.
		For t As Integer = 0 To CInt(Width) - 2
			' -1 is passed as the default so that a too-small sample is told apart from a real
			' zero. Any -1 turns the whole result into DefaultResult.
			Dim P1 = ProbabilityOfPositiveEventAtPoint(Campaign, Histo1Positives, Histo1Negatives, LowerBound, LowerBound + t, -1)
			Dim P2 = Histo2.ProbabilityOfEventWithinInterval(Campaign, 0, CInt(Width - (t + 1)), -1)
			If P1 < 0 Or P2 < 0 Then Return DefaultResult
			' Terms with a zero factor add nothing, so they are skipped.
			If P1 > 0 AndAlso P2 > 0 Then
				Result += P1 * P2
			End If
		Next
		Return Result
	End Function
#End Region

End Class
