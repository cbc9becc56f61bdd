' Shared helpers and global objects for the administration client: a tray notify icon, bitmap and
' icon managers, look-and-feel, eventing and the AdminTrace logger. The helpers cover fonts, alarm
' balloon tips, icon scaling, per-user options in the registry, culture, processor names, a server
' list, the assembly folder and centring forms under the mouse. Options are read through
' GetOptionsRegKey, which only opens keys, so reads fall back to defaults until SetOption or
' CreateRegistryKeys has created the Options key. Most members catch every exception, log it
' through AdminTrace and return a fallback value instead of throwing.
Imports DevExpress.XtraEditors
Imports System.IO
Imports DevExpress.LookAndFeel
Imports System.Windows.Forms
Imports System.Drawing
Imports wellevex.Tracing
Imports wellevex.AdminAPI.Administration
Imports IconManager
Imports wellevex.AdminAPI
Imports Microsoft.Win32
Imports System.Globalization
Imports VellaTo
Imports VellaTo.AlarmSystem
Imports wellevex.Localization

Public Module SharedFunctions
    ''' <summary>
    ''' Used by ShowAlarmToolTip, so it must be assigned before alarms are shown; if it is Nothing,
    ''' the With block throws and the error is only logged.
    ''' </summary>
    Public MCCNotify As NotifyIcon
    Public Const CathegoryLength As Integer = 24
    Public SnapinBitmapManager As New AdminBitmapManager
    Public BitmapManager As New IconManager.IconManager
    Public DefaultLookAndFeel As New DevExpress.LookAndFeel.DefaultLookAndFeel
    Public MCCEventing As New clsEventing
    ''' <summary>
    ''' Every catch block in this module logs through this instance.
    ''' </summary>
    Public AdminTrace As New wellevex.Tracing.Trace(TraceFacilities.AdminTraceFacility, TraceSwitches.AdminTraceSwitch, ADMINVERSION)

    Public Sub SetFontFamily()
        Try
            ' Adding 0.0 keeps the current size, so only the font family changes to Tahoma; the
            ' menu and print defaults below follow the same pattern.
            DevExpress.XtraEditors.WindowsFormsSettings.DefaultFont = New System.Drawing.Font("Tahoma", DevExpress.XtraEditors.WindowsFormsSettings.DefaultFont.Size + 0.0!)
            DevExpress.XtraEditors.WindowsFormsSettings.DefaultMenuFont = New System.Drawing.Font("Tahoma", DevExpress.XtraEditors.WindowsFormsSettings.DefaultMenuFont.Size + 0.0!)
            DevExpress.XtraEditors.WindowsFormsSettings.DefaultPrintFont = New System.Drawing.Font("Tahoma", DevExpress.XtraEditors.WindowsFormsSettings.DefaultPrintFont.Size + 0.0!)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Updated picks the balloon icon: True gives a warning icon, False an error icon; the title
    ''' and body both show the localized word for alarm with the alarm name, and the body adds the
    ''' severity name.
    ''' </summary>
    Public Sub ShowAlarmToolTip(Alarm As Struct_Alarm, Updated As Boolean)
        Try
            With MCCNotify
                If Updated Then
                    .BalloonTipIcon = ToolTipIcon.Warning
                Else
                    .BalloonTipIcon = ToolTipIcon.Error
                End If
                .BalloonTipTitle = String.Format("{0}: {1}", Localizer.Localize("Alarm"), Alarm.Name)
                Dim Body As String =
                    Localizer.Localize("Alarm") & ": " & Alarm.Name & Environment.NewLine &
                    Localizer.Localize("Severity") & ": " & Alarm.Severity.Name
                .BalloonTipText = Body
                ' The timeout is given in milliseconds; Windows may apply its own display limits.
                .ShowBalloonTip(3000)
            End With
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#Region "Bitmaps"

    ''' <summary>
    ''' Always returns a 16x16 bitmap; if drawing fails, the result is a blank 16x16 bitmap instead
    ''' of Nothing.
    ''' </summary>
    Public Function ScaleBitmapTo16(Picture As Bitmap) As Bitmap
        Try
            Dim resizedImage As New Bitmap(16, 16)
            Dim g As Graphics = Graphics.FromImage(resizedImage)
            g.DrawImage(Picture, 0, 0, 16, 16)
            Return resizedImage
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        Return New Bitmap(16, 16)
    End Function

#End Region


#Region "Registry"

    ''' <summary>
    ''' Each level is opened, never created, and only the last key gets the Writeable flag; if any
    ''' level is missing, OpenSubKey returns Nothing and the next call throws, which the callers
    ''' catch and turn into their fallback.
    ''' </summary>
    Public Function GetOptionsRegKey(Writeable As Boolean) As RegistryKey
        Return Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software").OpenSubKey("wellevex Limited").OpenSubKey("myContactCenter").OpenSubKey("Administration").OpenSubKey("Current").OpenSubKey("Options", Writeable)
    End Function
    ''' <summary>
    ''' CreateSubKey opens or creates each level, so this never fails on a fresh profile. It ends at
    ''' the Servers key, not at Current\Options, and serves only the server list.
    ''' </summary>
    Public Function CreateRegKey() As RegistryKey
        Return _
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software", RegistryKeyPermissionCheck.ReadWriteSubTree).
                CreateSubKey("wellevex Limited", RegistryKeyPermissionCheck.ReadWriteSubTree).
                CreateSubKey("myContactCenter", RegistryKeyPermissionCheck.ReadWriteSubTree).
                CreateSubKey("Administration", RegistryKeyPermissionCheck.ReadWriteSubTree).
                CreateSubKey("Servers", RegistryKeyPermissionCheck.ReadWriteSubTree)
    End Function

    ''' <summary>
    ''' Integer overload: a missing value, a failure such as a non-numeric string in CInt, or a
    ''' stored value of zero or less all yield DefaultValue; for example, a stored 0 with default 5
    ''' returns 5, and a stored 7 returns 7.
    ''' </summary>
    Public Function GetRegistryValue(ValueName As String, DefaultValue As Integer) As Integer
        Dim RegValue As Integer = DefaultValue
        Try
            Using Key As RegistryKey = GetOptionsRegKey(False)
                RegValue = CInt(Key.GetValue(ValueName, DefaultValue))
            End Using
        Catch ex As Exception
            AdminTrace.Error("GetIntegerRegistryValue ", ValueName, " failed:  ", ex)
        End Try
        Return If(RegValue > 0, RegValue, DefaultValue)
    End Function

    ''' <summary>
    ''' A missing value gives CInt(Nothing) = 0, and on an exception the function ends without
    ''' Return, so it also yields 0.
    ''' </summary>
    Public Function GetIntegerRegistryValue(ValueName As String) As Integer
        Try
            Using Key As RegistryKey = GetOptionsRegKey(False)
                Return CInt(Key.GetValue(ValueName))
            End Using
        Catch ex As Exception
            AdminTrace.Error("GetIntegerRegistryValue ", ValueName, " failed:  ", ex)
        End Try
    End Function

    ''' <summary>
    ''' An Integer value is stored as a DWord by RegistryKey.SetValue; if the Options key does not
    ''' exist yet, the write fails and is only logged.
    ''' </summary>
    Public Sub SetRegistryValue(Name As String, Value As Integer)
        Try
            Using Key As RegistryKey = GetOptionsRegKey(True)
                Key.SetValue(Name, Value)
            End Using
        Catch ex As Exception
            AdminTrace.Error("SetIntegerRegistryValue ", Name, " failed:  ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' String overload: a missing or empty stored string and any failure all return DefaultValue.
    ''' </summary>
    Public Function GetRegistryValue(ValueName As String, DefaultValue As String) As String
        Try
            Using Key As RegistryKey = GetOptionsRegKey(False)
                Dim RegistryValue As String = CStr(Key.GetValue(ValueName, DefaultValue))
                Return If(Not String.IsNullOrEmpty(RegistryValue), RegistryValue, DefaultValue)
            End Using
        Catch ex As Exception
            AdminTrace.Error("GetStringRegistryValue ", ValueName, " failed:  ", ex)
        End Try
        Return DefaultValue
    End Function

    Public ReadOnly Property MaxMailSizeAllowed() As Integer
        Get
            Try
                ' A stored value of zero or less also gives this default, through the Integer
                ' overload.
                Return GetRegistryValue("MaxMailSize", 20971520)
            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try
            Return 20971520
        End Get
    End Property


    ''' <summary>
    ''' Unlike the overload with a default, this returns whatever is stored; String.Empty is
    ''' returned only when an exception occurs.
    ''' </summary>
    Public Function GetStringRegistryValue(ValueName As String) As String
        Try
            Using Key As RegistryKey = GetOptionsRegKey(False)
                Return CStr(Key.GetValue(ValueName))
            End Using
        Catch ex As Exception
            AdminTrace.Error("GetStringRegistryValue ", ValueName, " failed:  ", ex)
        End Try
        Return String.Empty
    End Function

    Public Sub SetStringRegistryValue(ValueName As String, Value As String)
        Try
            Using Key As RegistryKey = GetOptionsRegKey(True)
                Key.SetValue(ValueName, Value)
            End Using
        Catch ex As Exception
            AdminTrace.Error("SetStringRegistryValue ", ValueName, " failed:  ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The read falls back to "Whiteprint" on a missing or empty value; this is the same default
    ''' that CreateRegistryKeys seeds.
    ''' </summary>
    Public Property Theme() As String
        Get
            Try
                Return GetRegistryValue("Theme", "Whiteprint")
            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try
            Return "Whiteprint"
        End Get
        Set(value As String)
            Try
                SetStringRegistryValue("Theme", value)
            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try
        End Set
    End Property

    Public Sub DeleteRegistryValue(Name As String)
        Try
            Using Key As RegistryKey = GetOptionsRegKey(True)
                ' DeleteValue throws when the value is absent; that case is only logged.
                Key.DeleteValue(Name)
            End Using
        Catch ex As Exception
            AdminTrace.Error("DeleteRegistryValue ", Name, " failed:  ", ex)
        End Try
    End Sub

#End Region

#Region "Culture"

    ''' <summary>
    ''' An empty or Nothing name becomes "en"; an unknown culture name makes the CultureInfo
    ''' constructor throw, so the error is logged and CurrentCulture stays unchanged.
    ''' </summary>
    Public Sub SetCulture(MyCulture As String)
        Try
            If String.IsNullOrEmpty(MyCulture) Then MyCulture = "en"
            CurrentCulture = New CultureInfo(MyCulture)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region


#Region "Hardware Info"

    ''' <summary>
    ''' Builds one entry per processor subkey, for example "Processor: 0: &lt;name&gt;;Processor: 1:
    ''' &lt;name&gt;;"; a processor without ProcessorNameString shows "0", the GetValue default
    ''' passed through CStr.
    ''' </summary>
    Public Function GetCPUSpeed() As String
        Try
            Dim Result As String = ""
            For Each CPUKey As String In Microsoft.Win32.Registry.LocalMachine.OpenSubKey("HARDWARE\DESCRIPTION\System\CentralProcessor").GetSubKeyNames
                Using ProcessorKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("HARDWARE\DESCRIPTION\System\CentralProcessor\" & CPUKey)
                    Result = Result & "Processor: " & CPUKey & ": " & CStr(ProcessorKey.GetValue("ProcessorNameString", 0)) & ";"
                End Using
            Next
            Return Result
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        Return ""
    End Function

#End Region

#Region "Server"

    ''' <summary>
    ''' Each value name under the Servers key becomes one MyServer, and the value data is ignored.
    ''' The key is created if it is missing, so a first run gives an empty list. An outer failure
    ''' returns Nothing, not an empty list, so callers must check for Nothing.
    ''' </summary>
    Public Function Servers() As List(Of MyServer)

        Try
            Dim lServers As New List(Of MyServer)
            Using myKey As RegistryKey = CreateRegKey()
                For Each Server As String In myKey.GetValueNames
                    Try
                        Dim newServer As New MyServer With {.Server = Server}
                        lServers.Add(newServer)
                    Catch ex As Exception
                        AdminTrace.Error(ex)
                    End Try
                Next
            End Using
            Return lServers
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    Public Sub RemoveServer(Server As String)
        Try
            Using myKey As RegistryKey = CreateRegKey()
                ' Throws for an unknown server name; that case is only logged.
                myKey.DeleteValue(Server)
            End Using
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Public Sub AddServer(Server As String)
        Try
            Using myKey As RegistryKey = CreateRegKey()
                ' The name and the data are both the server string, so adding a server twice
                ' overwrites the entry and the list from Servers holds no duplicates.
                myKey.SetValue(Server, Server)
            End Using
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' CodeBase is a file URI; UriBuilder.Path plus unescaping turns it into a local path with
    ''' escaped characters such as %20 decoded, and only its directory is returned.
    ''' </summary>
    Public Function Path() As String
        Try
            Dim codeBase = System.Reflection.Assembly.GetExecutingAssembly().CodeBase
            Dim builder = New UriBuilder(codeBase)
            Dim myPath = Uri.UnescapeDataString(builder.Path)
            Return System.IO.Path.GetDirectoryName(myPath)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        Return String.Empty
    End Function

#Region "Registry Functions"
    ''' <summary>
    ''' Returns Nothing when the value is missing, when any key level is missing, or on failure;
    ''' SetOption and CreateRegistryKeys use that Nothing to decide whether to write.
    ''' </summary>
    Public Function GetOption(OptionName As String) As Object
        Dim KeyValue As Object = Nothing
        Try
            Using myKey As RegistryKey = GetOptionsRegKey(True)
                KeyValue = myKey.GetValue(OptionName)
            End Using
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        Return KeyValue
    End Function

    ''' <summary>
    ''' Writes only when GetOption finds nothing, so an existing value is never overwritten. For a
    ''' DWord kind, SetValue converts the string to a number, for example "28".
    ''' </summary>
    Public Sub SetOption(KeyName As String, Value As String, KeyType As RegistryValueKind)
        Dim Key As RegistryKey = Nothing
        Try
            If GetOption(KeyName) Is Nothing Then
                ' From here on, each level is created if it is missing, unlike GetOptionsRegKey,
                ' so this path also works on a fresh profile.
                Key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software", RegistryKeyPermissionCheck.ReadWriteSubTree)
                Key = Key.CreateSubKey("wellevex Limited", RegistryKeyPermissionCheck.ReadWriteSubTree)
                Key = Key.CreateSubKey("myContactCenter", RegistryKeyPermissionCheck.ReadWriteSubTree)
                Key = Key.CreateSubKey("Administration", RegistryKeyPermissionCheck.ReadWriteSubTree)
                Key = Key.CreateSubKey("Current", RegistryKeyPermissionCheck.ReadWriteSubTree)
                Key = Key.CreateSubKey("Options", RegistryKeyPermissionCheck.ReadWriteSubTree)
                Key.SetValue(KeyName, Value, KeyType)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            Try
                ' Errors while closing are swallowed so that they cannot mask the result of the
                ' write.
                If Key IsNot Nothing Then Key.Close()
            Catch ex As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Creates the Options path like SetOption but writes every time, overwriting any existing
    ''' value; the data stored under KeyName is the KeyType argument itself.
    ''' </summary>
    Public Sub SetRegistryPath(KeyName As String, KeyType As RegistryValueKind)
        Dim Key As RegistryKey = Nothing
        Try
            Key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software", RegistryKeyPermissionCheck.ReadWriteSubTree)
            Key = Key.CreateSubKey("wellevex Limited", RegistryKeyPermissionCheck.ReadWriteSubTree)
            Key = Key.CreateSubKey("myContactCenter", RegistryKeyPermissionCheck.ReadWriteSubTree)
            Key = Key.CreateSubKey("Administration", RegistryKeyPermissionCheck.ReadWriteSubTree)
            Key = Key.CreateSubKey("Current", RegistryKeyPermissionCheck.ReadWriteSubTree)
            Key = Key.CreateSubKey("Options", RegistryKeyPermissionCheck.ReadWriteSubTree)
            Key.SetValue(KeyName, KeyType)
        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            Try
                If Key IsNot Nothing Then Key.Close()
            Catch ex As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Seeds the three defaults only where they are missing, so values the user has already chosen
    ''' are kept; the inner checks in SetOption repeat the same test.
    ''' </summary>
    Public Sub CreateRegistryKeys()
        Try
            If GetOption("CalendarCulture") Is Nothing Then SetOption("CalendarCulture", CultureInfo.CurrentCulture.Name, RegistryValueKind.String)
            If GetOption("ColorScheme") Is Nothing Then SetOption("ColorScheme", "28", RegistryValueKind.DWord)
            If GetOption("Theme") Is Nothing Then SetOption("Theme", "Whiteprint", RegistryValueKind.String)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
#End Region
#Region "PostionForm"

    ''' <summary>
    ''' Centres the form on the screen under the mouse, not the primary screen; for example, a
    ''' screen at X=1920 and 1920 wide with an 800-wide form gives X = 1920 + 960 - 400 = 2480.
    ''' </summary>
    Private Sub positionForm(ByVal form As DevExpress.XtraEditors.XtraForm)
        form.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Dim screen As System.Windows.Forms.Screen = System.Windows.Forms.Screen.FromPoint(System.Windows.Forms.Control.MousePosition)
        Dim screenXOffset As Double = screen.Bounds.X + (screen.Bounds.Width / 2)
        Dim screenYOffset As Double = screen.Bounds.Y + (screen.Bounds.Height / 2)
        ' StartPosition is set to Manual first; without it, WinForms would ignore this Location
        ' when the form is shown.
        form.Location = New Point(CInt(screenXOffset - (form.Width / 2)), CInt(screenYOffset - (form.Height / 2)))
    End Sub

    Public Sub ShowForm(ByVal form As DevExpress.XtraEditors.XtraForm)
        positionForm(form)
        form.Show()
        form.BringToFront()
    End Sub

    ''' <summary>
    ''' TopMost is set before Show so the form appears above other windows from its first paint.
    ''' </summary>
    Public Sub ShowTopMostForm(ByVal form As DevExpress.XtraEditors.XtraForm)
        positionForm(form)
        form.TopMost = True
        form.Show()
        form.BringToFront()
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the form closes and returns its DialogResult; TopMost stays set on
    ''' the form afterwards.
    ''' </summary>
    Public Function ShowDialog(ByVal form As DevExpress.XtraEditors.XtraForm) As DialogResult
        positionForm(form)
        form.TopMost = True
        form.BringToFront()
        Return form.ShowDialog
    End Function
#End Region

End Module
