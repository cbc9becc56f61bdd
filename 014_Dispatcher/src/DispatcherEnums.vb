Option Explicit On
Option Strict On
Imports wellevex.Tracing.TraceSwitches
