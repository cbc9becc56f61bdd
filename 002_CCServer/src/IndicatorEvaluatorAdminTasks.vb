' Holds the shared evaluator collections: one for general indicators and one parameter-based
' collection each for agents, contacts, ACDs and campaigns. Each parameter collection is given its
' own trace prefix.
Imports wellevex.PerformanceIndicators

Public Module IndicatorEvaluatorAdminTasks

    Public ReadOnly GeneralEvaluators As New GeneralIndicatorEvaluators
    Public ReadOnly AgentEvaluators As New ParameterIndicatorEvaluators(Of VellaTo.GeneralDefinitions.Struct_Agent)("Agent: ")
    Public ReadOnly ContactEvaluators As New ParameterIndicatorEvaluators(Of VellaTo.GeneralDefinitions.Struct_Conversation)("Contact: ")
    Public ReadOnly ACDEvaluators As New ParameterIndicatorEvaluators(Of VellaTo.GeneralDefinitions.Struct_ACD)("ACD: ")
    Public ReadOnly CampaignEvaluators As New ParameterIndicatorEvaluators(Of VellaTo.GeneralDefinitions.Struct_Campaign)("Campaign: ")

End Module
