''' <summary>
''' Declares the class with no members in this declaration.
''' </summary>
Friend Class Calendar_SkillQualificationEntriesControl

End Class
