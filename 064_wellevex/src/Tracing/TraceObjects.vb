' Shared fallback trace built from the default facility, the default switch and the assembly
' version.
Namespace Tracing
Public Module TraceObjects
    Public DefaultTrace As New Trace(TraceFacilities.DefaultTraceFacility,
                                     TraceSwitches.DefaultTraceSwitch,
                                     Versioning.AssemblyChecker.GetAssemblyVersion)
End Module
End Namespace
