Module UserTypeExtensions
    Public Function GetMinValue(userType As UserType) As UserType
        Return UserType.Agent
    End Function

    Public Function GetMaxAllowedValue(userType As UserType) As UserType
        Return UserType.AllowMaxValue
    End Function

End Module
