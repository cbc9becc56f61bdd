Imports wellevex.Client
Imports VellaTo
Imports VellaTo.Permissions
Imports VellaTo.GeneralDefinitions

''' <summary>
''' The language set of a calendar appointment (LanguageSettings calendar): the language set
''' editor filled with the appointment's entries, as SkillSettingsControl is for skill sets.
''' </summary>
Public Class LanguageSettingsControl
    Inherits LanguageSetCreatorControl

    Public Sub SaveSettings()
        ' Replaces the entries supplied at construction, so callers must invoke this before
        ' reading LanguageQualificationEntries back.
        LanguageQualificationEntries = GetLanguageQualificationEntries()
    End Sub

    Public Sub New(API As ClientAPI, LanguageSet As Dictionary(Of Integer, Struct_LanguageQualificationEntry), Permission As Permission)
        MyBase.New()
        Me.Permission = Permission
        Qualifications = API.LanguageQualifications
        Languages = API.Languages
        LanguageQualificationEntries = LanguageSet
    End Sub
End Class
