' Wizard page for the logger's log folder and log file memory limit, kept as the "Path" and
' "LogFileMemoryUsage" values under an options key in LocalMachine. The constructor fills the two
' text boxes from the stored memory value and FileHelper.Path. Leaving either box writes its text
' back, and picking a folder in the browser writes it at once. Registry errors are sent to the
' event log instead of being thrown, so reading falls back to a default. Label texts are localized
' when the form loads.
Imports VellaTo
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports wellevex.Localization

Public Class FileParameters
    ''' <summary>
    ''' Only these digits may be typed into MaxStoreTXT; control characters such as Backspace pass
    ''' separately in the KeyPress check.
    ''' </summary>
    Dim allowedChars As String = "0123456789"
    Private Sub UserSelectTXT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserSelectTXT.Click
        Dim Browser As New FolderBrowserDialog
        If Browser.ShowDialog() = DialogResult.OK Then
            SetPath(Browser.SelectedPath)
            LogPathTXT.Text = Browser.SelectedPath
        Else
            ' Runs when the dialog is cancelled, so the box shows FileHelper.Path.
            LogPathTXT.Text = FileHelper.Path
        End If
    End Sub
    Public Sub SetPath(ByVal Path As String)
        Dim regKey As Microsoft.Win32.RegistryKey
        Try
            ' CreateSubKey opens the key or creates it if missing; if writing under LocalMachine
            ' fails, the exception is logged and the value is not saved.
            regKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath & "\Logger\Current\Options", RegistryKeyPermissionCheck.ReadWriteSubTree)
            regKey.SetValue("Path", Path)
            regKey.Close()
            regKey = Nothing

        Catch ex As Exception
            EventLogWriter.WriteEventLog(ex.ToString, EventLogWriter.LogSources.Logger)
        End Try
    End Sub
    Public Sub SetMaxMemory(ByVal Mem As Integer)
        Dim regKey As Microsoft.Win32.RegistryKey
        Try
            regKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath & "\Logger\Current\Options", RegistryKeyPermissionCheck.ReadWriteSubTree)
            regKey.SetValue("LogFileMemoryUsage", Mem)
            regKey.Close()
            regKey = Nothing
        Catch ex As Exception
            EventLogWriter.WriteEventLog(ex.ToString, EventLogWriter.LogSources.Logger)
        End Try
    End Sub
    Public Function LogFileMemoryUsage() As Integer
        ' Returned if the key cannot be opened or holds no value.
        Dim Output As Integer = 2000
        Dim regKey As Microsoft.Win32.RegistryKey
        Try
            regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath & "\Logger\Current\Options")
            ' A missing key leaves regKey as Nothing, so this throws into the Catch; a stored
            ' value CInt cannot convert also throws there; both cases return 2000.
            Output = CInt(regKey.GetValue("LogFileMemoryUsage", Output))
            regKey.Close()
            regKey = Nothing
        Catch ex As Exception
            EventLogWriter.WriteEventLog(ex.ToString, EventLogWriter.LogSources.Logger)
        End Try
        Return Output
    End Function
    Private Sub MaxStoreTXT_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MaxStoreTXT.KeyPress
        ' Pasted text is not filtered here; the Leave handler parses with TryParse and skips text
        ' it cannot parse.
        If allowedChars.IndexOf(e.KeyChar) = -1 AndAlso Not Char.IsControl(e.KeyChar) Then
            ' Invalid Character
            e.Handled = True
        End If

    End Sub
    Public Sub New()
        InitializeComponent()
        ' Shows the stored value, or 2000 when it cannot be read.
        MaxStoreTXT.Text = LogFileMemoryUsage.ToString
        LogPathTXT.Text = FileHelper.Path
        FileParametersLBL.Font = New System.Drawing.Font("Tahoma", 12)

    End Sub


    Private Sub LogPathTXT_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogPathTXT.Leave
       SetPath(LogPathTXT.Text)
    End Sub

    Private Sub MaxStoreTXT_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxStoreTXT.Leave
       Dim Mem As Integer
       ' For example, "2500" saves 2500, while empty text or a number above Integer.MaxValue fails
       ' TryParse and keeps the stored value.
       If Integer.TryParse(MaxStoreTXT.Text, Mem) Then
           SetMaxMemory(Mem)
       End If
    End Sub

    Private Sub FileParameters_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Texts are set in Load rather than in the constructor.
        FileParametersLBL.Text = Localizer.Localize("FileParameters")
        LBLStoreSize.Text = Localizer.Localize("TraceFileStorage")
        LogPathLBL.Text = Localizer.Localize("LogFilePath")
    End Sub
End Class
