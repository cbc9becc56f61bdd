' Looks up Active Directory and local-machine accounts and checks username and password pairs. The
' credential check tries the domain first and falls back to the local machine's account store only
' when the domain check did not succeed. Each lookup catches its own exceptions and logs them
' through WriteInfo, so callers get False or Nothing instead of an exception. Domain lists, domain
' user searches, local user entries and the domain controller test are independent calls with no
' shared state.
Imports System.DirectoryServices.AccountManagement
Imports VellaTo

Public Module Data

    Public Function ValidateCredential(ByVal Username As String, ByVal Password As String, Optional ByVal Domain As String = "") As Boolean
        Try
            WriteInfo("Check Credentials for Username: " & Username)
            Dim Valid As Boolean = False
            Try
                Using ctx As PrincipalContext = New PrincipalContext(ContextType.Domain, Domain)
                    WriteInfo("Check Credentials for Username: " & Username & " in domain " & Domain)
                    Valid = ctx.ValidateCredentials(Username, Password)
                    WriteInfo("Credentials for Username: " & Username & " in domain " & Domain & " valid (" & Valid & ")")
                End Using
            Catch ex As Exception
                WriteInfo("Credentials for Username: " & Username & " in domain " & Domain & " valid (" & Valid & ")" & " [" & ex.ToString & "]")
            End Try
            Try
                ' The machine store is consulted only when the domain check returned False or
                ' threw, so an account the domain accepts is never checked locally.
                If Not Valid Then
                    Using ctx As PrincipalContext = New PrincipalContext(ContextType.Machine, System.Environment.MachineName)
                        WriteInfo("Check Credentials for Username: " & Username & " on machine " & System.Environment.MachineName)
                        Valid = ctx.ValidateCredentials(Username, Password)
                        WriteInfo("Credentials for Username: " & Username & " on machine " & System.Environment.MachineName & " valid (" & Valid & ")")
                    End Using
                End If
            Catch ex As Exception
                WriteInfo("Credentials for Username: " & Username & " on machine " & System.Environment.MachineName & " valid (" & Valid & ")" & " [" & ex.ToString & "]")
            End Try
            Return Valid
        Catch ex As Exception
            ' Falling out of the Catch without a Return yields the Boolean default, False.
            WriteInfo(ex.ToString)
        End Try
    End Function

    Public Function GetAllDomains() As DirectoryServices.ActiveDirectory.DomainCollection
        Try
            ' Nothing is returned when the current context has no reachable forest, for example on
            ' a computer outside any domain.
            Return DirectoryServices.ActiveDirectory.Forest.GetCurrentForest.Domains()
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Return Nothing
    End Function

    Public Function GetDomainUsers(Dom As DirectoryServices.ActiveDirectory.Domain) As DirectoryServices.SearchResultCollection
        Try
            Using entry As DirectoryServices.DirectoryEntry = Dom.GetDirectoryEntry()
                Using searcher As New DirectoryServices.DirectorySearcher(entry)
                    searcher.Filter = "(objectClass=user)"
                    ' A nonzero PageSize makes the search paged, so results beyond the server's
                    ' per-query size limit are still collected.
                    searcher.PageSize = 1000
                    Return searcher.FindAll()
                End Using
            End Using
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Return Nothing
    End Function

    Public Function GetLocalUsers() As DirectoryServices.DirectoryEntries
        Try
            ' The WinNT provider binds to this computer's local account store instead of the
            ' directory.
            Dim AD As New DirectoryServices.DirectoryEntry("WinNT://" & System.Environment.MachineName & ",computer")
            ' Restricts the enumerated children to user objects, leaving out groups and services.
            AD.Children.SchemaFilter.Add("user")
            Return AD.Children
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Return Nothing
    End Function

    Public Function IsHostADController(Host As String) As Boolean
        Try
            ' Throws when the computer is not in a domain; the Catch then logs it and the function
            ' returns False.
            Dim domain As DirectoryServices.ActiveDirectory.Domain = DirectoryServices.ActiveDirectory.Domain.GetCurrentDomain()
            Dim coll As DirectoryServices.ActiveDirectory.DomainControllerCollection = domain.DomainControllers
            For Each DC As DirectoryServices.ActiveDirectory.DomainController In coll
                ' Only an explicit True counts as a match; False and UseDefault both fall through
                ' to the next controller.
                If GeneralFunctions.HostsEqual(DC.Name, Host) = TriState.True Then Return True
            Next
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' A nonzero result means success, and the token written to phToken must later be released with
    ''' CloseHandle.
    ''' </summary>
    Private Declare Auto Function LogonUser Lib "advapi32.dll" (
        ByVal lpszUsername As String,
        ByVal lpszDomain As String,
        ByVal lpszPassword As String,
        ByVal dwLogonType As LogonType,
        ByVal dwLogonProvider As Integer,
        ByRef phToken As IntPtr) As Integer

    Private Declare Auto Function CloseHandle Lib "kernel32.dll" (ByVal hObject As IntPtr) As Boolean

    ''' <summary>
    ''' The values are the Win32 LOGON32 logon type constants passed as dwLogonType.
    ''' </summary>
    Enum LogonType As Integer
        LOGON32_LOGON_INTERACTIVE = 2
        LOGON32_LOGON_NETWORK = 3
        LOGON32_LOGON_BATCH = 4
        LOGON32_LOGON_SERVICE = 5
        LOGON32_LOGON_UNLOCK = 7
        LOGON32_LOGON_NETWORK_CLEARTEXT = 8
        LOGON32_LOGON_NEW_CREDENTIALS = 9
    End Enum

End Module
