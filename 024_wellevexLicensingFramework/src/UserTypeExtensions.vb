''' <summary>
''' Fixed UserType bounds that ignore the receiver: Agent is the minimum and Server the highest
''' allowed value.
''' </summary>
Module UserTypeExtensions
    <System.Runtime.CompilerServices.Extension>
    Public Function GetMinValue(userType As UserType) As UserType
        Return UserType.Agent
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function GetMaxAllowedValue(userType As UserType) As UserType
        Return UserType.Server
    End Function

End Module
