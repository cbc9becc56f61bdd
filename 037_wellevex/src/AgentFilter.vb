''' <summary>
''' Lists three filter modes; None is zero and so is the default value.
''' </summary>
Public Enum AgentFilter
    None
    Agents
    ActiveAgents
End Enum
