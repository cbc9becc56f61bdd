' Writes crash diagnostics for the server process under the common application data folder. Dump
' writes a full minidump of the current process to Server.dump through the native
' MiniDumpWriteDump call, and WriteCrashLogToFile appends a time-stamped line to CRASH.log. Both
' paths are built from the OEM folder constant plus a Server subfolder. Both methods swallow their
' errors, with Dump logging to ServerTrace when it exists, so they can be called from failure
' handlers without raising further exceptions.
Imports OEMSettings
Imports System.runtime.InteropServices
Imports CCServer.GlobalElements
Imports wellevex

Public Module Minidump

    Public Sub Dump()

        Try

            Dim ThisProcess As Process
            ThisProcess = Process.GetCurrentProcess()

            'Get the common application data path and build the dump file path
            Dim DumpFilePath As String

            Dim commonappdatapath As String
            commonappdatapath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)

            ' FileStream does not create folders, so if the Server folder is missing the open
            ' fails and ends in the catch.
            DumpFilePath = commonappdatapath & "\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath & "\" & "Server" & "\" & "Server.dump"

            ' FileMode.Create overwrites any earlier dump, so only the latest one is kept, and
            ' FileShare.None blocks other readers while it is written.
            Using fstream As New IO.FileStream(DumpFilePath, IO.FileMode.Create, IO.FileAccess.ReadWrite, IO.FileShare.None)

                ' The raw file handle stays valid only while the Using block keeps fstream open;
                ' no exception, user-stream or callback data is passed.
                If Not MiniDumpWriteDump(ThisProcess.Handle, ThisProcess.Id, fstream.SafeFileHandle.DangerousGetHandle, DumpType.Full, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero) Then
                    ' A VB Declare sets SetLastError, so the native error code is available here;
                    ' the exception is then caught below and traced, not rethrown.
                    Throw New System.ComponentModel.Win32Exception(Marshal.GetLastWin32Error())
                End If

            End Using

        Catch ex As Exception
            If ServerTrace IsNot Nothing Then ServerTrace.Error(ex)
        End Try

    End Sub

    Public Sub WriteCrashLogToFile(ByVal Message As String)

        Try

            Dim Filename As String = String.Empty,
                commonappdatapath As String


            commonappdatapath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)

            ' Filename starts empty, so this branch is always taken.
            If String.IsNullOrEmpty(Filename) Then
                Filename = commonappdatapath & "\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath & "\" & "Server" & "\" & "CRASH.log"
            End If


            ' With append set to True, the file is created if missing and otherwise extended.
            Using crashfile As New IO.StreamWriter(Filename, True)

                Dim LogText As String = Minidump.LogTime & Message

                Try
                    crashfile.WriteLine(LogText)
                Catch ex As Exception
                    'nothing to do here
                End Try

                crashfile.Flush()
                crashfile.Close()

            End Using

        Catch ex As Exception
            'nothing to do here
        End Try

    End Sub

    Private Function LogTime() As String
        ' The milliseconds are padded with zeros, e.g. 7 becomes "007", and the trailing space
        ' separates the time from the message.
        Dim Time As Date = ServerTime.Now
        ' Date.ToString uses the current thread culture, so the prefix layout follows whatever
        ' SetCulture or the host has set.
        Return Time.ToString & "." & Time.Millisecond.ToString.PadLeft(3, "0"c) + " " 'Leerzeichen um ein Prefix zu haben
    End Function


    'Dump Types
    Public Enum DumpType As Integer
        Normal = 0
        ''' <summary>
        ''' Full asks the native call to include the whole process memory; Normal writes only basic
        ''' thread and module data.
        ''' </summary>
        Full = 2
    End Enum


    ''' <summary>
    ''' The Boolean return maps the native BOOL, where False means the dump failed.
    ''' </summary>
    Private Declare Function MiniDumpWriteDump Lib "dbghelp.dll" _
                                                 (ByVal hProcess As IntPtr,
                                                  ByVal ProcessId As Integer,
                                                  ByVal hFile As IntPtr,
                                                  ByVal DumpType As DumpType,
                                                  ByVal ExceptionParam As IntPtr,
                                                  ByVal UserStreamParam As IntPtr,
                                                  ByVal CallackParam As IntPtr) As Boolean


End Module
