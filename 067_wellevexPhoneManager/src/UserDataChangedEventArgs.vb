' Carries a user ID and that user's SpecialActivity for data-change events.
Imports VellaTo.GeneralEnums

Public Class UserDataChangedEventArgs
    Inherits EventArgs

    Public UserID As String
    Public Activity As SpecialActivity
End Class
