''' <summary>
''' Holds three public fields, two Struct_Agent values and one Struct_Administrator, which callers
''' set and read directly.
''' </summary>
Public Class ChatClosedEventArgs
    Public Agent As VellaTo.GeneralDefinitions.Struct_Agent
    Public Manager As VellaTo.GeneralDefinitions.Struct_Administrator
    Public Supervisor As VellaTo.GeneralDefinitions.Struct_Agent
End Class
