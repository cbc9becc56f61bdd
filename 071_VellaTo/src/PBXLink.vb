Namespace Global.PBXLinks

    ''' <summary>
    ''' Base of the PBX links the administration console loads from PBXLinks\&lt;PbxType&gt;\PBXLink_&lt;PbxType&gt;.dll.
    ''' </summary>
    Public MustInherit Class PBXLink

        Public Property Trace As wellevex.Tracing.Trace

        Public MustOverride Function GetAgents(ByVal PBX As String, ByVal PBXStandby As String, Optional ByVal UseWindowsLogon As Boolean = True, Optional ByVal UserName As String = "", Optional ByVal Password As String = "") As Dictionary(Of Long, VellaTo.GeneralDefinitions.Struct_Agent)

        Public MustOverride Function GetLinkStatus(ByVal PBX As String, ByVal PBXStandby As String, Optional ByVal UseWindowsLogon As Boolean = True, Optional ByVal UserName As String = "", Optional ByVal Password As String = "") As Boolean

    End Class

End Namespace
