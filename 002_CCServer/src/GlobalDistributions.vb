Imports VellaTo

''' <summary>
''' Shared per-campaign distributions of durations in seconds. Values reach them asynchronously
''' through FrequencyDistributions.Add.
''' </summary>
Public Module GlobalDistributions
	Friend OutCustomerDialingAlertingToConnected As New FrequencyDistributions
	Friend OutCustomerDialingAlertingToUnreachable As New FrequencyDistributions
	Friend OutCustomerTalkTime As New FrequencyDistributions
	Friend OutAgentTalkTime As New FrequencyDistributions
	Friend OutAgentIdleTime As New FrequencyDistributions

	Public Sub CreatePredictiveDialerStatistics(PredictiveDialerCallStatistics As PredictiveDialerCallStatistics)
		'---------------------------------------------------------------------------------------------------------------------------------------------------------------
		'   writes the predictive dialer call statistics
		' see  PG QM 2017 23577009 - 4000 Aufbau und Architektur der Teilfunktion Prädiktiver Diallermodi
		'---------------------------------------------------------------------------------------------------------------------------------------------------------------
		Try
			With PredictiveDialerCallStatistics
				' Zero or negative conversation times are not recorded, so calls that never
				' connected do not pull the talk-time distribution toward zero.
				If .CustomerLine_ConversationTime > TimeSpan.Zero Then
					GlobalDistributions.OutCustomerTalkTime.Add(.CampaignID, .CustomerLine_ConversationTime.TotalSeconds)
				End If
				If .AgentLine_ConversationTime > TimeSpan.Zero Then
					GlobalDistributions.OutAgentTalkTime.Add(.CampaignID, .AgentLine_ConversationTime.TotalSeconds)
				End If
			End With
		Catch e As Exception
			GlobalElements.PowerDialerTrace.Error("Creation of global predictive dialer statistics failed ", e)
		End Try
	End Sub

	Public Sub TraceEventcount(ByVal CampaignID As Integer)
		GlobalElements.PowerDialerTrace.Info("Global eventcount for campaign with id ", CampaignID,
										   ": CustomerDialingAlertingToConnected: " & OutCustomerDialingAlertingToConnected.NumberOfEvents(CampaignID) &
										   ", CustomerDialingAlertingToUnreachable: " & OutCustomerDialingAlertingToUnreachable.NumberOfEvents(CampaignID) &
										   ", CustomerTalkTime: " & OutCustomerTalkTime.NumberOfEvents(CampaignID) &
										   ", AgentTalkTime: " & OutAgentTalkTime.NumberOfEvents(CampaignID) &
										   ", AgentIdleTime: " & OutAgentIdleTime.NumberOfEvents(CampaignID))
	End Sub

	''' <summary>
	''' returns the probability that an agent is available within the Interval starting immediately after wrapup time
	''' </summary>
	''' <param name="Campaign"></param>
	''' <param name="Width"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function AgentAvailabilityProbability(Campaign As GeneralDefinitions.Struct_Campaign, Width As Double) As Double
		Return AgentAvailabilityProbability(Campaign, LowerBound:=0, Width:=Width)
	End Function

	''' <summary>
	''' returns the probability that an agent is available within the Interval starting within LowerBound and LowerBound + Width while taking wrapup time into consideration
	''' </summary>
	''' <param name="Campaign"></param>
	''' <param name="LowerBound"></param>
	''' <param name="Width"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function AgentAvailabilityProbability(Campaign As GeneralDefinitions.Struct_Campaign, LowerBound As Double, Width As Double) As Double
		Dim ActualLowerBound As Double = Width
		Dim ActualWidth As Double = 0
		Dim WrapupTime As Integer = 0
		' Wrapup time counts only when the campaign enables it. Otherwise the window is not
		' shifted.
		If Campaign.UseWrapupTime Then WrapupTime = Campaign.WrapupTime

		' If the wrapup time exceeds LowerBound + Width, no agent can be free inside the interval,
		' so 0 is returned.
		If LowerBound + Width - WrapupTime < 0 Then
			Return 0
		Else
			' Example: LowerBound 0, Width 10 and wrapup 4 ask for talk times in the window
			' starting at second -4 with width 10.
			ActualLowerBound = LowerBound - WrapupTime
			' A campaign with no recorded agent talk times yields 0 through DefaultValue.
			Return GlobalDistributions.OutAgentTalkTime.ProbabilityOfEventWithinInterval(Campaign, LowerBoundOfInterval:=CInt(ActualLowerBound), Width:=CInt(Width), DefaultValue:=0)
		End If
	End Function
End Module
