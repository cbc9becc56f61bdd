Option Explicit On
Option Strict On
Imports wellevex.ProcessStarter
Imports wellevex.Tracing.TraceFacilities
Imports wellevex.Tracing
Imports wellevex.Tracing.TraceSwitches
