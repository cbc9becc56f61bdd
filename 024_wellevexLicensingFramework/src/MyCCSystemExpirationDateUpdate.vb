''' <summary>
''' Carries a system identifier and its new expiration date, serialized as the JSON body by
''' UpdateExpirationDate.
''' </summary>
Public Class MyCCSystemExpirationDateUpdate

    Public systemIdentifier As String
    Public newActivationExpiresAtDateValue As Date

End Class
