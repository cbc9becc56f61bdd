' Wraps an ActivationReason so that any code calling ToString on it, such as a list control
' displaying its items, gets a localized label, obtained by passing Localizer.Localize a key
' spelled like the matching enum member.
Imports wellevex.LicensingFramework

Imports wellevex.Localization

Public Class TranslatedActivationReason

    Public Property Value As ActivationReason
    Public Sub New(Reason As ActivationReason)
        Me.Value = Reason
    End Sub

    Public Overrides Function ToString() As String
        Select Case Value
            Case ActivationReason.HardwareChanged
                Return Localizer.Localize("HardwareChanged")
            Case ActivationReason.LicenseKeyAdded
                Return Localizer.Localize("LicenseKeyAdded")
            Case ActivationReason.LicensingCorrupt
                Return Localizer.Localize("LicensingCorrupt")
            Case ActivationReason.Other
                Return Localizer.Localize("Other")
            Case ActivationReason.SystemTimeChanged
                Return Localizer.Localize("SystemTimeChanged")
            Case ActivationReason.Upgrade
                Return Localizer.Localize("Upgrade")
            ' Any value outside the six listed members returns the enum's own unlocalized text,
            ' which for an undefined integer value is just the number.
            Case Else
                Return Value.ToString
        End Select
    End Function

End Class
