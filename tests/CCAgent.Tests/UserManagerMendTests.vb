Imports Microsoft.Win32
Imports wellevex.PhoneManager

''' <summary>The agent's PBX login password as the login form keeps it in the user's registry.</summary>
' In the agents' collection, so the test servers' private registry is chosen before this test first reads one.
<Collection("Agent")>
Public Class UserManagerMendTests

    <Fact>
    Public Sub Password_IsReadBackButNotStoredInPlainText()
        Const OptionsKey As String = "Software\wellevex Limited\myContactCenter\Agent\Current\Options"
        Dim before As Object = Registry.CurrentUser.CreateSubKey(OptionsKey).GetValue("Password")
        Try
            UserManager.Password = "pbx-secret"

            Assert.NotEqual("pbx-secret", CStr(Registry.CurrentUser.OpenSubKey(OptionsKey).GetValue("Password")))
            Assert.Equal("pbx-secret", UserManager.Password)
        Finally
            If before Is Nothing Then
                Registry.CurrentUser.CreateSubKey(OptionsKey).DeleteValue("Password", False)
            Else
                Registry.CurrentUser.CreateSubKey(OptionsKey).SetValue("Password", before)
            End If
        End Try
    End Sub

End Class
