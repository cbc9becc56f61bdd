' Named trace-level constants: Error as the default and Verbose as the local default.
Namespace Tracing
Public Module TraceSettings
    Public Const DefaultTraceLevel As System.Diagnostics.TraceLevel = TraceLevel.Error
    Public Const DefaultLocalTraceLevel As System.Diagnostics.TraceLevel = TraceLevel.Verbose
End Module
End Namespace
