' Keeps the switchboard's displayed conversation matched to the agent's own phone calls. Whenever
' the agent API reports a conversation state change, an unregistration or an agent change, the
' conversations are re-read in the background. The inherited Conversation is then set to the one
' call worth showing.
Imports wellevex
Imports wellevex.Tracing

Public Class ExtendedPhoneCallSwitchBoardControl
    Inherits ExtendedSwitchBoardControl

    Private WithEvents _API As Agent.AgentAPI
    ''' <summary>
    ''' Shadows the base property so that one assignment feeds both the base control and the
    ''' WithEvents field. Only the field wires the three Handles events below, so setting MyBase.API
    ''' directly would leave this control deaf to them.
    ''' </summary>
    Public Shadows Property API As Agent.AgentAPI
        Get
            Return MyBase.API
        End Get
        Set(value As Agent.AgentAPI)
            MyBase.API = value
            _API = value
        End Set
    End Property

    Private ReadOnly UpdateLock As New Object

    Private Sub UpdateSwitchBoard(ByVal sender As Object, ByVal e As EventArgs) Handles _API.my_ConversationStateChanged, _API.ConversationUnregistered, _API.ConversationAgentChanged
        ' The lookup runs on a pool task that nothing awaits, so any exception is traced here
        ' rather than surfacing to a caller. The lock lets one task at a time read and set, so
        ' the last one sets what it read last.
        Task.Factory.StartNew(Sub()
                                  SyncLock UpdateLock
                                  Try
                                      ' Counts the calls assigned to the current agent. With none,
                                      ' the display is cleared; with exactly one, that call is
                                      ' shown whatever its state.
                                      Select Case (From Contact In API.Conversations.Values
                                                   Where Contact.Agent = API.Agent AndAlso Contact.IsCall).Count
                                          Case 0
                                              Conversation = Nothing
                                          Case 1
                                              Conversation = (From Contact In API.Conversations.Values
                                                              Where Contact.Agent = API.Agent AndAlso Contact.IsCall).FirstOrDefault
                                          Case Else
                                              ' With several calls, the first one still incoming
                                              ' or on hold wins. For example, one active call plus
                                              ' one held call shows the held call. If no call
                                              ' matches, FirstOrDefault returns the default value.
                                              Conversation = (From Contact In API.Conversations.Values
                                                              Where Contact.Agent = API.Agent AndAlso Contact.IsCall AndAlso (Contact.State = VellaTo.GeneralEnums.ConversationState.CallIncoming Or Contact.State = VellaTo.GeneralEnums.ConversationState.OnHold)).FirstOrDefault
                                      End Select
                                  Catch ex As Exception
                                      ControlsTrace.Trace.Error(ex)
                                  End Try
                                  End SyncLock
                              End Sub)
    End Sub

End Class
