Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' Grants a user right, such as SeServiceLogonRight, to an account through the Local Security
''' Authority of this machine. Used by the server, logger and dispatcher wizards and by NewUser.
''' Returns the Windows error code, 0 on success; a failure is logged and the caller goes on.
''' </summary>
Public NotInheritable Class LsaUtility

    <StructLayout(LayoutKind.Sequential)>
    Private Structure LSA_UNICODE_STRING
        Public Length As UShort
        Public MaximumLength As UShort
        Public Buffer As IntPtr
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Private Structure LSA_OBJECT_ATTRIBUTES
        Public Length As Integer
        Public RootDirectory As IntPtr
        Public ObjectName As IntPtr
        Public Attributes As Integer
        Public SecurityDescriptor As IntPtr
        Public SecurityQualityOfService As IntPtr
    End Structure

    Private Const POLICY_CREATE_ACCOUNT As Integer = &H10
    Private Const POLICY_LOOKUP_NAMES As Integer = &H800

    <DllImport("advapi32.dll", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Private Shared Function LookupAccountName(systemName As String, accountName As String, sid As Byte(), ByRef cbSid As Integer, domainName As StringBuilder, ByRef cchDomainName As Integer, ByRef use As Integer) As Boolean
    End Function

    <DllImport("advapi32.dll")>
    Private Shared Function LsaOpenPolicy(systemName As IntPtr, ByRef objectAttributes As LSA_OBJECT_ATTRIBUTES, desiredAccess As Integer, ByRef policyHandle As IntPtr) As UInteger
    End Function

    <DllImport("advapi32.dll")>
    Private Shared Function LsaAddAccountRights(policyHandle As IntPtr, accountSid As Byte(), userRights As LSA_UNICODE_STRING(), countOfRights As Integer) As UInteger
    End Function

    <DllImport("advapi32.dll")>
    Private Shared Function LsaClose(policyHandle As IntPtr) As UInteger
    End Function

    <DllImport("advapi32.dll")>
    Private Shared Function LsaNtStatusToWinError(status As UInteger) As Integer
    End Function

    Private Sub New()
    End Sub

    Public Shared Function SetRight(accountName As String, privilegeName As String) As Long
        Try
            Dim sid(255) As Byte
            Dim cbSid As Integer = sid.Length
            Dim domainName As New StringBuilder(256)
            Dim cchDomainName As Integer = domainName.Capacity
            Dim use As Integer
            If Not LookupAccountName(Nothing, accountName, sid, cbSid, domainName, cchDomainName, use) Then
                Dim lookupError As Integer = Marshal.GetLastWin32Error()
                WriteInfo("LsaUtility: account " & accountName & " not found: " & New Win32Exception(lookupError).Message)
                Return lookupError
            End If

            Dim attributes As New LSA_OBJECT_ATTRIBUTES
            attributes.Length = Marshal.SizeOf(attributes)
            Dim policyHandle As IntPtr = IntPtr.Zero
            Dim result As Long = LsaNtStatusToWinError(LsaOpenPolicy(IntPtr.Zero, attributes, POLICY_CREATE_ACCOUNT Or POLICY_LOOKUP_NAMES, policyHandle))
            If result = 0 Then
                Dim userRight As New LSA_UNICODE_STRING
                userRight.Buffer = Marshal.StringToHGlobalUni(privilegeName)
                userRight.Length = CUShort(privilegeName.Length * UnicodeEncoding.CharSize)
                userRight.MaximumLength = CUShort((privilegeName.Length + 1) * UnicodeEncoding.CharSize)
                Try
                    result = LsaNtStatusToWinError(LsaAddAccountRights(policyHandle, sid, New LSA_UNICODE_STRING() {userRight}, 1))
                Finally
                    Marshal.FreeHGlobal(userRight.Buffer)
                    LsaClose(policyHandle)
                End Try
            End If
            If result <> 0 Then
                WriteInfo("LsaUtility: " & privilegeName & " for " & accountName & " failed: " & New Win32Exception(CInt(result)).Message)
            End If
            Return result
        Catch ex As Exception
            ' Off Windows there is no advapi32; the failure is logged like the wizards' own steps.
            WriteInfo(ex.ToString())
        End Try
        Return -1
    End Function

End Class
