''' <summary>
''' The trace of the controls, under the default facility and switch.
''' </summary>
Public Module ControlsTrace
    Public ReadOnly Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.DefaultTraceFacility, wellevex.Tracing.TraceSwitches.DefaultTraceSwitch,
                                                       wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly))
End Module
