Option Explicit On
Option Strict On
Imports wellevex.ProcessStarter
Imports wellevex.Messaging
Imports wellevex.Tracing.TraceFacilities
Imports wellevex.Tracing
Imports wellevex.Tracing.TraceSwitches
Imports VellaTo.DispatcherMessaging
Imports VellaTo
