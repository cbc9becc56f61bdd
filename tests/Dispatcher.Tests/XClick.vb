''' <summary>A user's left click through the X server (XTest), as tests/CallRoutingAdminForms.Tests does; the wizard's script calls it.</summary>
Public Module XClick
    Private Declare Function XOpenDisplay Lib "libX11" (name As IntPtr) As IntPtr
    Private Declare Function XFlush Lib "libX11" (display As IntPtr) As Integer
    Private Declare Function XTestFakeMotionEvent Lib "libXtst.so.6" (display As IntPtr, screen As Integer, x As Integer, y As Integer, delay As UIntPtr) As Integer
    Private Declare Function XTestFakeButtonEvent Lib "libXtst.so.6" (display As IntPtr, button As UInteger, press As Boolean, delay As UIntPtr) As Integer
    Private ReadOnly X As IntPtr = XOpenDisplay(IntPtr.Zero)

    ''' <summary>Moves the pointer to the middle of the control and clicks there; the message loop brings the click.</summary>
    Public Sub At(control As Windows.Forms.Control)
        Dim middle = control.PointToScreen(New Drawing.Point(control.Width \ 2, control.Height \ 2))
        XTestFakeMotionEvent(X, -1, middle.X, middle.Y, UIntPtr.Zero)
        XTestFakeButtonEvent(X, 1, True, UIntPtr.Zero)
        XTestFakeButtonEvent(X, 1, False, UIntPtr.Zero)
        XFlush(X)
    End Sub
End Module
