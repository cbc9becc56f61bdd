' Holds a dialog for editing a skill set: it inherits SkillSetCreatorControl, stores the given
' qualification entries and per-type permissions, and loads qualifications and skills from the
' client API. One constructor takes a permission for each qualification type, and the other builds
' that map from a single permission. Edits are copied back only when SaveSettings is called.
Imports wellevex.Client
Imports VellaTo
Imports VellaTo.Permissions
Imports VellaTo.GeneralDefinitions
Imports VellaTo.ExtensionMethods

Partial Public Class SkillSettingsControl
	Inherits SkillSetCreatorControl
	Public Sub SaveSettings()
		' Replaces the stored entries with the dictionary returned by
		' GetSkillQualificationEntries.
		SkillQualificationEntries = GetSkillQualificationEntries()
	End Sub
	Public Sub New(API As ClientAPI, SkillSet As Dictionary(Of Integer, _
		Struct_SkillQualificationEntry), Permissions As Dictionary(Of GeneralEnums.SkillQualificationType, Permissions.Base.Permission))

		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()

		' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
		SkillQualificationEntries = SkillSet
		SkillQualificationPermissions = Permissions
		Qualifications = API.SkillQualifications
		Skills = API.Skills
	End Sub
	Public Sub New(API As ClientAPI, SkillSet As Dictionary(Of Integer,
		Struct_SkillQualificationEntry), Permission As Permission)
		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()

		' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
		SkillQualificationEntries = SkillSet
		Dim Permissions As New Dictionary(Of GeneralEnums.SkillQualificationType, _
			Permissions.Base.Permission)
		' Gives every qualification type except REVERSED the same Permission.Permission value, so
		' a three-value enum that includes REVERSED yields two entries.
		For Each value As GeneralEnums.SkillQualificationType In [Enum].GetValues(GetType(GeneralEnums.SkillQualificationType))
			If value = GeneralEnums.SkillQualificationType.REVERSED Then Continue For
			Permissions.Add(value, Permission.Permission)
		Next
		SkillQualificationPermissions = Permissions
		Qualifications = API.SkillQualifications
		Skills = API.Skills
	End Sub
End Class
