' Carries an agent record and a GUID string as two public fields.
Imports VellaTo


Public Class AgentConversationTransferEventArgs

    Public Agent As GeneralDefinitions.Struct_Agent
    Public GUID As String

End Class
