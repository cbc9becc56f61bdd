Imports System.DirectoryServices.AccountManagement

''' <summary>
''' Checks an Active Directory administrator's password against the account store of the domain.
''' </summary>
Module AdminADPasswordCheck

    ''' <summary>
    ''' An empty domain means this machine's accounts. A failure, such as an unreachable domain,
    ''' counts as an invalid password.
    ''' </summary>
    Public Function IsNTPasswordValid(userName As String, password As String, domain As String) As Boolean
        Try
            Using context = If(String.IsNullOrEmpty(domain), New PrincipalContext(ContextType.Machine), New PrincipalContext(ContextType.Domain, domain))
                Return context.ValidateCredentials(userName, password)
            End Using
        Catch ex As Exception
            AdminTrace.Error(ex)
            Return False
        End Try
    End Function

End Module
