' Fills a public list pairing licensing message numbers 13000 to 13007 with their message types.
' The module's Sub New acts as its shared initializer, so the list is filled once, before any
' module member is first used, and readers then see all eight entries in the order added.
Imports VellaTo.SharedTypes

Public Module LicenseMessages

    ''' <summary>
    ''' Public and mutable, so other code can read or append to it, and nothing rejects a repeated
    ''' tag or type.
    ''' </summary>
    Public LicenseMessageMapping As New List(Of MessageMapping)

    Sub New()
        ' Each add call passes a tag and a type, which List.Add cannot take, so it resolves to an
        ' add extension.
        Dim x = LicenseMessageMapping
        '*****************************************************************************************************************************************************************
        'LICENSES
        '*****************************************************************************************************************************************************************
        x.add(13000, GetType(wellevex.LicensingFramework.Messages.MSG_ActivationRequest))
        x.add(13001, GetType(wellevex.LicensingFramework.Messages.MSG_AddLicense))
        x.add(13002, GetType(wellevex.LicensingFramework.Messages.MSG_ApplyActivationKey))
        x.add(13003, GetType(wellevex.LicensingFramework.Messages.MSG_DeleteLicense))
        x.add(13004, GetType(wellevex.LicensingFramework.Messages.MSG_GetActivationRequest))
        x.add(13005, GetType(wellevex.LicensingFramework.Messages.MSG_Licensing))
        x.add(13006, GetType(wellevex.LicensingFramework.Messages.MSG_LicenseLimits))
        x.add(13007, GetType(wellevex.LicensingFramework.Messages.MSG_Dispatcher_StandbyLicensingState))
        '*****************************************************************************************************************************************************************

    End Sub

End Module
