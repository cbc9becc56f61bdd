''' <summary>
''' Activities the server starts by itself, by their activity ID.
''' </summary>
Public NotInheritable Class ActivityBase

    Public Enum Activity
        ''' <summary>
        ''' The break the server starts when the agent does not pick a call.
        ''' </summary>
        InactivityBreakBegin = VellaTo.GeneralEnums.SpecialActivity.NoCallPick
    End Enum

End Class
