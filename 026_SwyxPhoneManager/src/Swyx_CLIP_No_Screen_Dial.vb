Imports IpPbx.CLMgrLib

''' <summary>
''' Dials presenting another number than the user's own (CLIP no screening): the line goes off hook
''' presenting that number, then dials the target.
''' </summary>
Public Class Swyx_CLIP_No_Screen_Dial

    Private ReadOnly PhoneManager As Swyx_PhoneManager

    Public Sub New(ByVal PhoneManager As Swyx_PhoneManager)
        Me.PhoneManager = PhoneManager
    End Sub

    ''' <summary>
    ''' Dials on the first idle line; returns that line's index.
    ''' </summary>
    Public Function DialTo(ByVal Target As String, ByVal PresentingNumber As String) As String
        Return DialTo(Target, PhoneManager.GetAvailableLine_Index(), PresentingNumber)
    End Function

    ''' <summary>
    ''' Dials on the given line; returns its index.
    ''' </summary>
    Public Function DialTo(ByVal Target As String, ByVal LineNumber As Integer, ByVal PresentingNumber As String) As String
        Dim Line As ClientLine = PhoneManager.GetPhone().DispGetLine(LineNumber)
        Line.DispHookOffEx(PresentingNumber, 0, String.Empty)
        Line.DispDial(Target)
        Return CStr(LineNumber)
    End Function

End Class
