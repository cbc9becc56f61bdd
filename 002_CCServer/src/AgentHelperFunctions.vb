' Helper routines that walk the logged-in agents from AgentAdminTasks.GetLoggedInAgents to count
' agents holding a skill, set wrap-up or unregister an agent by ID, or find an agent by phone
' extension. Each routine scans the whole list and catches exceptions, writing them to the agent
' trace, so callers get zero or Nothing rather than an exception.
Imports VellaTo
Imports wellevex.Tracing.TraceSwitches

Module AgentHelperFunctions
    Public Function AgentsInSkill(ByVal skillID As Int32) As Int32
        Dim loggedinAgents As Int32
        Try
            For Each ag As Agent In AgentAdminTasks.GetLoggedInAgents()
                ' The inner Try lets one failing agent be skipped while the rest are still
                ' counted.
                Try
                    If ag.EffectiveSkills.ContainsKey(skillID) Then
                        loggedinAgents = loggedinAgents + 1
                    End If
                Catch exL As Exception
                    If AgentTraceSwitch.TraceError Then GlobalElements.AgentTrace.Error(exL)
                End Try
            Next
        Catch ex As Exception
            If AgentTraceSwitch.TraceError Then GlobalElements.AgentTrace.Error(ex)
        End Try
        ' If fetching the list fails, the count gathered so far is returned, which is zero.
        Return loggedinAgents
    End Function

    Public Sub SetAgentWrapup(ByVal AgentID As Int64, ByVal Wrapup As Boolean, ByVal Activator As GeneralEnums.ActionActivator)
        Try
            For Each ag As Agent In AgentAdminTasks.GetLoggedInAgents()
                ' There is no early exit, so every logged-in agent with this ID is updated.
                If ag.ID = AgentID Then
                    ag.Wrapup(Activator) = Wrapup
                End If
            Next
        Catch ex As Exception
            If AgentTraceSwitch.TraceError Then GlobalElements.AgentTrace.Error(ex)
        End Try
    End Sub
    Public Sub SetAgentUnregister(ByVal AgentID As Int64, Optional ByVal Activator As GeneralEnums.ActionActivator = GeneralEnums.ActionActivator.ByAgent)
        Try
            For Each ag As Agent In AgentAdminTasks.GetLoggedInAgents()
                If ag.ID = AgentID Then
                    ' The reason is always RequestByClient; only the activator varies, defaulting
                    ' to ByAgent.
                    ag.Unregister(wellevex.UnregisterReason.RequestByClient, Activator)
                End If
            Next
        Catch ex As Exception
            If AgentTraceSwitch.TraceError Then GlobalElements.AgentTrace.Error(ex)
        End Try
    End Sub

    Public Function GetLoggedinAgentWithExtension(ByVal Extension As String) As Agent
        Try
            For Each ag As Agent In AgentAdminTasks.GetLoggedInAgents()
                If ag.HasPhoneNumber(Extension) Then
                    ' The first match in list order wins; Nothing is returned on no match or on
                    ' error.
                    Return ag
                End If
            Next
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
        Return Nothing
    End Function
End Module
