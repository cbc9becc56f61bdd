' Reads and writes the agent's PBX connection and login settings in the current user's registry
' hive, under an Agent\Current\Options key. PBXMaster and PBXStandby prefer values from startup
' parameters. Failing that, they read the registry, and the machine name is the last fallback.
' UserName falls back to the Windows logon name, and Password is stored encrypted for the current
' Windows user. LoginMode is derived from those two. Each accessor catches its own exceptions and
' logs them through the shared trace object, so callers never see a registry error.
Imports wellevex.VersionInfo.OEM
Imports wellevex.Tracing
Imports System.Windows.Forms
Imports OEMSettings.ProjectSpecifics
Imports VellaTo.GeneralEnums

''' <summary>
''' Manages user settings from the registry
''' </summary>
Public Module UserManager

  ''' <summary>
  ''' Shared by every accessor below as the sink for exceptions caught around registry access.
  ''' </summary>
  Private ReadOnly trace As New wellevex.Tracing.Trace(TraceFacilities.SoftPhoneTraceFacility, _
                                                      TraceSwitches.SoftPhoneTraceSwitch, _
                                                      wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly()))

#Region " Properties "

  ''' <summary>
  ''' Chooses Windows login when either credential is empty. For example, a stored user "agent1"
  ''' with an empty Password gives Windows, and both non-empty gives PBXUser. Because UserName falls
  ''' back to the logon name when the Options key is missing, the password decides the mode in that
  ''' case.
  ''' </summary>
  Public ReadOnly Property LoginMode() As PBXLoginMode
    Get
      If String.IsNullOrEmpty(UserName) OrElse String.IsNullOrEmpty(Password) Then
        Return PBXLoginMode.Windows
      Else
        Return PBXLoginMode.PBXUser
      End If
    End Get
  End Property

  ''' <summary>
  ''' When non-empty, this overrides the registry in the PBXStandby getter. The setter does not
  ''' change it, so after a set the getter keeps returning this startup value.
  ''' </summary>
  Public StartupPARAM_PBXBackup As String = String.Empty

  Public Property PBXStandby() As String
    Get
      If String.IsNullOrEmpty(StartupPARAM_PBXBackup) Then
        Dim sStandby As String
        ' The machine name survives only when the Options key cannot be opened or opening it
        ' throws.
        sStandby = Environment.MachineName

        Try
          Dim rkSwyxSubKey As Microsoft.Win32.RegistryKey
          rkSwyxSubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(String.Format("Software\{0}\Agent\Current\Options", ProjectConstants.OEMPath))
          If rkSwyxSubKey IsNot Nothing Then
            ' Once the key exists, this replaces the default even if the value is absent, in which
            ' case Nothing is returned.
            sStandby = CStr(rkSwyxSubKey.GetValue("SwyxBackup"))
            rkSwyxSubKey.Close()
            rkSwyxSubKey = Nothing
          End If
        Catch ex As Exception
          trace.Error(ex)
        End Try
        Return sStandby
      Else
        Return StartupPARAM_PBXBackup
      End If

    End Get
    Set(ByVal Value As String)
      Try
        ' CreateSubKey opens each level if it already exists and creates it otherwise. This chain
        ' is fixed, while the getters read from the path built from ProjectConstants.OEMPath, so
        ' the two meet only when that constant names this same chain.
        Dim rkSky As Microsoft.Win32.RegistryKey = _
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                   CreateSubKey("wellevex Limited", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                   CreateSubKey("myContactCenter", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                   CreateSubKey("Agent", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                   CreateSubKey("Current", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                   CreateSubKey("Options", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
        If rkSky IsNot Nothing Then
          ' Nothing or empty input writes nothing and leaves the previously stored backup value in
          ' place.
          If Not String.IsNullOrEmpty(Value) Then
            rkSky.SetValue("SwyxBackup", Value, Microsoft.Win32.RegistryValueKind.String)
            rkSky.Close()
            rkSky = Nothing
          End If
        End If
      Catch ex As Exception
        trace.Error(ex)
      End Try
    End Set
  End Property

  ''' <summary>
  ''' Startup override for PBXMaster, with the same precedence as StartupPARAM_PBXBackup: when set,
  ''' the registry is never read and the setter does not change it.
  ''' </summary>
  Public StartupPARAM_PBXServer As String = String.Empty

  Public Property PBXMaster() As String
    Get
      ' Same fallback order as PBXStandby: startup parameter, then the SwyxServer registry value,
      ' then the machine name.
      If String.IsNullOrEmpty(StartupPARAM_PBXServer) Then
        Dim sMaster As String
        sMaster = Environment.MachineName
        Try
          Dim rkSwyxSubKey As Microsoft.Win32.RegistryKey
          rkSwyxSubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(String.Format("Software\{0}\Agent\Current\Options", ProjectConstants.OEMPath))
          If rkSwyxSubKey IsNot Nothing Then
            sMaster = CStr(rkSwyxSubKey.GetValue("SwyxServer"))
            rkSwyxSubKey.Close()
            rkSwyxSubKey = Nothing
          End If
        Catch ex As Exception
          trace.Error(ex)
        End Try
        Return sMaster
      Else
        Return StartupPARAM_PBXServer
      End If


    End Get
    Set(ByVal Value As String)
      Try
        Dim rkSky As Microsoft.Win32.RegistryKey = _
         Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                CreateSubKey("wellevex Limited", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                CreateSubKey("myContactCenter", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                CreateSubKey("Agent", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                CreateSubKey("Current", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                CreateSubKey("Options", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
        If rkSky IsNot Nothing Then
          ' As with the standby setter, empty input is ignored rather than clearing the stored
          ' server.
          If Not String.IsNullOrEmpty(Value) Then
            rkSky.SetValue("SwyxServer", Value, Microsoft.Win32.RegistryValueKind.String)
            rkSky.Close()
            rkSky = Nothing
          End If
        End If
      Catch ex As Exception
        trace.Error(ex)
      End Try
    End Set
  End Property

  Public Property UserName() As String
    Get
      ' The Windows logon name is the default when the Options key is missing or cannot be opened.
      Dim sUser As String = SystemInformation.UserName()
      Try
        Dim rkSwyxSubKey As Microsoft.Win32.RegistryKey
        rkSwyxSubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(String.Format("Software\{0}\Agent\Current\Options", ProjectConstants.OEMPath))
        If rkSwyxSubKey IsNot Nothing Then
          sUser = CStr(rkSwyxSubKey.GetValue("PBXUser"))
          rkSwyxSubKey.Close()
          rkSwyxSubKey = Nothing
        End If
      Catch ex As Exception
        trace.Error(ex)
      End Try
      Return sUser
    End Get
    Set(ByVal Value As String)
      Try
        Dim rkSky As Microsoft.Win32.RegistryKey = _
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                CreateSubKey("wellevex Limited", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                CreateSubKey("myContactCenter", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                CreateSubKey("Agent", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                CreateSubKey("Current", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                CreateSubKey("Options", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
        If rkSky IsNot Nothing Then
          ' Unlike the server setters, empty input is written as an empty string. This clears the
          ' stored user, and LoginMode then returns Windows.
          If Not String.IsNullOrEmpty(Value) Then
            rkSky.SetValue("PBXUser", Value, Microsoft.Win32.RegistryValueKind.String)
            rkSky.Close()
          Else
            rkSky.SetValue("PBXUser", String.Empty, Microsoft.Win32.RegistryValueKind.String)
            rkSky.Close()
          End If
          rkSky = Nothing
        End If
      Catch ex As Exception
        trace.Error(ex)
      End Try
    End Set
  End Property

  Public Property Password() As String
    Get
      ' Starts empty, so a missing key or value gives an empty password and LoginMode falls back
      ' to Windows.
      Dim sPass = ""
      Try
        Dim rkSwyxSubKey As Microsoft.Win32.RegistryKey
        rkSwyxSubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(String.Format("Software\{0}\Agent\Current\Options", ProjectConstants.OEMPath))
        If rkSwyxSubKey IsNot Nothing Then
          sPass = CStr(rkSwyxSubKey.GetValue("Password"))
          rkSwyxSubKey.Close()
          rkSwyxSubKey = Nothing
          ' Stored encrypted for the Windows user (DPAPI); a value stored in plain text before fails here and is returned as it is.
          If Not String.IsNullOrEmpty(sPass) Then sPass = System.Text.Encoding.UTF8.GetString(System.Security.Cryptography.ProtectedData.Unprotect(Convert.FromBase64String(sPass), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
        End If
      Catch ex As Exception
        trace.Error(ex)
      End Try
      Return sPass
    End Get
    Set(ByVal Value As String)
      Try
        Dim rkSky As Microsoft.Win32.RegistryKey = _
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                CreateSubKey("wellevex Limited", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                CreateSubKey("myContactCenter", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                CreateSubKey("Agent", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                CreateSubKey("Current", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree). _
                                CreateSubKey("Options", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
        If rkSky IsNot Nothing Then
          If Not String.IsNullOrEmpty(Value) Then
            ' The text is UTF-8 encoded, protected with CurrentUser scope and no extra entropy,
            ' then Base64 encoded so it fits a string value. Only the same Windows user can
            ' reverse it in the getter, which undoes the steps in the opposite order.
            rkSky.SetValue("Password", Convert.ToBase64String(System.Security.Cryptography.ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(Value), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser)), Microsoft.Win32.RegistryValueKind.String)
            rkSky.Close()
          Else
            ' Clearing stores an empty string, which the getter returns without attempting
            ' decryption.
            rkSky.SetValue("Password", String.Empty, Microsoft.Win32.RegistryValueKind.String)
            rkSky.Close()
          End If
          rkSky = Nothing
        End If
      Catch ex As Exception
        trace.Error(ex)
      End Try
    End Set
  End Property

#End Region


End Module
