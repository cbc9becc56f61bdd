' Helper routines for the phone manager. One scans the process list of the current session for a
' running softphone client and caches the result in LastSoftphoneRunningState. Four others split a
' 16-bit value into byte-sized or 10/6-bit parts. Every routine traces any exception and returns
' False or 0 instead of throwing.
Imports System.Reflection
Imports wellevex.Tracing
Imports wellevex.Versioning
Imports VellaTo

Public Module PhoneManagerHelpers
    ReadOnly trace As New Trace(TraceFacilities.SoftPhoneTraceFacility, TraceSwitches.SoftPhoneTraceSwitch, AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly))
    Public LastSoftphoneRunningState As Boolean = False
    Public Function IsSoftphoneRunning() As Boolean
        Try
            Dim softphoneProcessRunning As Boolean = False
            trace.Info("Check for running Softphone")
            ' The loop does not stop at the first match, so the whole process list is scanned and
            ' each matching process is traced.
            For Each p As Process In Process.GetProcesses()
                If p.SessionId = TerminalServerDetection.SessionID Then
                    If IsSoftphoneProcess(p.ProcessName) Then
                        trace.Info("Softphone is running")
                        softphoneProcessRunning = True
                    End If
                End If
            Next
            ' Left unchanged when the scan throws, since the catch returns False without reaching
            ' this update.
            If softphoneProcessRunning <> LastSoftphoneRunningState Then
                LastSoftphoneRunningState = softphoneProcessRunning
            End If
            Return softphoneProcessRunning
        Catch ex As Exception
            trace.Error(ex)
        End Try
        Return False
    End Function

    Private Function IsSoftphoneProcess(ProcessName As String) As Boolean
        Try
            ' Matching is a case-insensitive substring search of the process name against two
            ' fixed markers.
            If ProcessName.ToUpper().Contains("SWYXIT") Then
                Return True
            ElseIf ProcessName.ToUpper().Contains("NETPHONE CLIENT") Then
                Return True
            End If
            Return False
        Catch ex As Exception
            trace.[Error](ex)
        End Try
        Return False
    End Function

    Public Function LowByte(Value As UInt16) As Integer
        Try
            ' On a little-endian machine arr(0) is the low byte: for 0x1234, LowByte gives 0x34
            ' (52) and HighByte gives 0x12 (18).
            Dim arr As Byte() = BitConverter.GetBytes(Value)
            Return arr(0)
        Catch ex As Exception
            trace.[Error](ex)
        End Try
        Return 0
    End Function

    Public Function HighByte(Value As UInt16) As Integer
        Try
            Dim arr As Byte() = BitConverter.GetBytes(Value)
            Return arr(1)
        Catch ex As Exception
            trace.[Error](ex)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Returns the low 10 bits (0 to 1023): the low byte plus bits 0 and 1 of the high byte times
    ''' 256. For 0x1234: 52 + 256 * (18 And 3 = 2) = 564.
    ''' </summary>
    Public Function LowByte7(Value As UInt16) As Integer
        Try
            Dim arr As Byte() = BitConverter.GetBytes(Value)
            Dim result As Integer = arr(0)
            result += 256 * (arr(1) And &H3)
            Return result
        Catch ex As Exception
            trace.[Error](ex)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Returns the top 6 bits (0 to 63), complementing LowByte7: 0x12 &gt;&gt; 2 = 4, and 4 * 1024
    ''' + 564 recovers 4660 (0x1234).
    ''' </summary>
    Public Function HighByte7(Value As UInt16) As Integer
        Try
            Dim arr As Byte() = BitConverter.GetBytes(Value)
            Dim raw As Byte = arr(1)
            Return CByte(raw >> 2)
        Catch ex As Exception
            trace.[Error](ex)
        End Try
        Return 0
    End Function

End Module
