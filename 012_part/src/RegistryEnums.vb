''' <summary>
''' Names of the agent's values under HKCU ...\Agent\Current\Options.
''' </summary>
Public NotInheritable Class RegistryEnums

    Public NotInheritable Class OptionEntries
        Public Const AlternativeRegistrationPoint1 As String = "AlternativeRegistrationPoint1"
        Public Const AlternativeRegistrationPoint2 As String = "AlternativeRegistrationPoint2"
    End Class

End Class
