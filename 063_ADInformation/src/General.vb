' Writes dated lines to an install log and finds the account that a product's Windows service runs
' under. Both methods read the shared Service value, which picks the log subfolder and the last
' word of each service name tried. The service lookup logs its errors through WriteInfo instead of
' raising them, so a caller gets either a name or an empty string.
Option Strict ON
Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement
Imports System.IO
Imports System.Management
Imports wellevex
Imports OEMSettings.ProjectSpecifics

Public Module General

    ''' <summary>
    ''' Used as a log subfolder and as the last word of every service name that SeriveAccount
    ''' searches for.
    ''' </summary>
    Public Service As String = "Server"
    Private LogFile As System.IO.StreamWriter

    Sub WriteInfo(ByVal Msg As String)
        Try

            Try
                ' The file is opened in append mode on each call and closed in Finally, so every
                ' message reopens the file and earlier entries are kept.
                LogFile = New IO.StreamWriter(String.Format("{0}\{1}\{2}\\Install.log", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), ProjectConstants.OEMPath, Service), True)

                ' The prefix holds only the long date form of ServerTime.Now in local time, not
                ' the time of day.
                Msg = $"ADINFORMATION -> {ServerTime.Now.ToLocalTime.ToLongDateString}: {Msg}"

                LogFile.WriteLine(Msg)
            Catch ex As Exception

            Finally
                If LogFile IsNot Nothing Then
                    LogFile.Close()
                End If
            End Try

        Catch ex As Exception
            WriteInfo(ex.ToString())
        End Try

    End Sub


    Public Function SeriveAccount() As String
        Try

            Dim ServiceName As String = String.Format("{0} {1}", "myContactCenter", Service)
            ' Backslashes and single quotes are escaped for WQL so the name stays inside the
            ' quoted literal. With Service "Server" this looks for "myContactCenter Server", then
            ' "MyCallCenter Server", then "MCC Server".
            Dim query As New SelectQuery(String.Format("select name, startname from Win32_Service where name = '{0}'", ServiceName.Replace("\", "\\").Replace("'", "\'")))

            Using search As New ManagementObjectSearcher(query)
                For Each inst As ManagementObject In search.[Get]()
                    ' The first matching instance wins and ends the whole search, so later names
                    ' are not tried.
                    Return CStr(inst("StartName"))
                Next
            End Using
        Catch ex As Exception
            WriteInfo(ex.ToString())
        End Try

        Try

            Dim ServiceName As String = String.Format("MyCallCenter {0}", Service)
            Dim query As New SelectQuery(String.Format("select name, startname from Win32_Service where name = '{0}'", ServiceName.Replace("\", "\\").Replace("'", "\'")))

            Using search As New ManagementObjectSearcher(query)
                For Each inst As ManagementObject In search.[Get]()
                    Return CStr(inst("StartName"))
                Next
            End Using
        Catch ex As Exception
            WriteInfo(ex.ToString())
        End Try

        Try

            Dim ServiceName As String = String.Format("MCC {0}", Service)
            Dim query As New SelectQuery(String.Format("select name, startname from Win32_Service where name = '{0}'", ServiceName.Replace("\", "\\").Replace("'", "\'")))

            Using search As New ManagementObjectSearcher(query)
                For Each inst As ManagementObject In search.[Get]()
                    Return CStr(inst("StartName"))
                Next
            End Using
        Catch ex As Exception
            WriteInfo(ex.ToString())
        End Try

        ' This is reached only when none of the three names matched or when every lookup threw.
        Return String.Empty

    End Function
End Module
