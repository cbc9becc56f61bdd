Imports VellaTo.GeneralEnums

Friend Module InboundHelpers

    ''' <summary>
    ''' A queued conversation that can't go to an agent now: in a closed ACD it takes the closed
    ''' state that applies (manual, holiday, business hours), otherwise NoAgentAvailable. It stays
    ''' in the queue either way.
    ''' </summary>
    Public Sub setUndeliverableConversationState(ByVal conversation As InboundConversation, ByVal changeTime As DateTime)
        If conversation Is Nothing OrElse conversation.isUnregistered Then Exit Sub
        Dim newState As ConversationState = ConversationState.NoAgentAvailable
        Dim acd As ACD = conversation.ACD
        If acd IsNot Nothing Then
            If Not acd.ManualOpen Then
                newState = ConversationState.ManualClosed
            ElseIf acd.UseHolidays AndAlso acd.HolidayClosed Then
                newState = ConversationState.HolidayClosed
            ElseIf Not acd.CalendarOpen Then
                newState = ConversationState.CalendarClosed
            End If
        End If
        conversation.SetState(newState, changeTime)
    End Sub

End Module
