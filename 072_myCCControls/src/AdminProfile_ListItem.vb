''' <summary>
''' Wraps a skill, an optional administrator profile and an ID as a sortable list entry. Its display
''' text is the skill name, with the profile name added in parentheses when a profile is set.
''' Comparison uses that text with Visual Basic string operators, so this item "A" against another
''' item "B" gives -1. Only an object of exactly this type is compared; any other type throws.
''' </summary>
Public Class AdminProfile_ListItem
    Implements IComparable

    Public Property Skill As VellaTo.GeneralDefinitions.Struct_Skill
    Public Property Profile As VellaTo.GeneralDefinitions.Struct_AdministratorProfile
    Public Property ID As Integer

    Public Overrides Function ToString() As String
        If Profile Is Nothing Then
            Return Skill.Name
        Else
            Return Skill.Name & " (" & Profile.Name & ")"
        End If
    End Function

    ''' <summary>
    ''' Orders items by their display text. Equal texts return 0.
    ''' Nothing gives -1.
    ''' </summary>
    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        If obj IsNot Nothing Then
            If obj.GetType Is GetType(AdminProfile_ListItem) Then
                If CType(obj, AdminProfile_ListItem).ToString < ToString() Then
                    Return 1
                ElseIf CType(obj, AdminProfile_ListItem).ToString > ToString() Then
                    Return -1
                Else
                    Return 0
                End If
            Else
                Throw New NotImplementedException
            End If
        Else
            Return -1
        End If
    End Function
End Class
