Imports System.Runtime.InteropServices

Namespace DesktopDock

    ''' <summary>
    ''' A form that docks to a screen edge as an application desktop toolbar (app bar): the shell
    ''' keeps that strip of the screen for it. Setting Edge to Float gives the strip back.
    ''' </summary>
    Public Class ApplicationDesktopToolbar
        Inherits DevExpress.XtraEditors.XtraForm

        Public Enum AppBarEdges
            Left = 0
            Top = 1
            Right = 2
            Bottom = 3
            Float = 4
        End Enum

        Private Const ABM_NEW As Integer = 0
        Private Const ABM_REMOVE As Integer = 1
        Private Const ABM_QUERYPOS As Integer = 2
        Private Const ABM_SETPOS As Integer = 3

        <StructLayout(LayoutKind.Sequential)>
        Private Structure RECT
            Public Left As Integer
            Public Top As Integer
            Public Right As Integer
            Public Bottom As Integer
        End Structure

        <StructLayout(LayoutKind.Sequential)>
        Private Structure APPBARDATA
            Public cbSize As Integer
            Public hWnd As IntPtr
            Public uCallbackMessage As Integer
            Public uEdge As Integer
            Public rc As RECT
            Public lParam As IntPtr
        End Structure

        <DllImport("shell32.dll")>
        Private Shared Function SHAppBarMessage(ByVal dwMessage As Integer, ByRef pData As APPBARDATA) As IntPtr
        End Function

        Private _Edge As AppBarEdges = AppBarEdges.Float
        Private Registered As Boolean

        ''' <summary>
        ''' The edge the form is docked to, or Float. Docking registers the app bar with the shell,
        ''' asks it for the strip at that edge (as high or wide as the form) and moves the form there.
        ''' </summary>
        Public Property Edge As AppBarEdges
            Get
                Return _Edge
            End Get
            Set(ByVal value As AppBarEdges)
                Dim data As New APPBARDATA With {.cbSize = Marshal.SizeOf(GetType(APPBARDATA)), .hWnd = Handle}
                If value = AppBarEdges.Float Then
                    If Registered Then
                        SHAppBarMessage(ABM_REMOVE, data)
                        Registered = False
                    End If
                Else
                    If Not Registered Then
                        SHAppBarMessage(ABM_NEW, data)
                        Registered = True
                    End If
                    Dim area As Rectangle = Screen.FromControl(Me).Bounds
                    data.uEdge = value
                    data.rc = New RECT With {.Left = area.Left, .Top = area.Top, .Right = area.Right, .Bottom = area.Bottom}
                    SHAppBarMessage(ABM_QUERYPOS, data)
                    Select Case value
                        Case AppBarEdges.Left : data.rc.Right = data.rc.Left + Width
                        Case AppBarEdges.Right : data.rc.Left = data.rc.Right - Width
                        Case AppBarEdges.Top : data.rc.Bottom = data.rc.Top + Height
                        Case AppBarEdges.Bottom : data.rc.Top = data.rc.Bottom - Height
                    End Select
                    SHAppBarMessage(ABM_SETPOS, data)
                    Bounds = Rectangle.FromLTRB(data.rc.Left, data.rc.Top, data.rc.Right, data.rc.Bottom)
                End If
                _Edge = value
            End Set
        End Property

        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            If Registered Then Edge = AppBarEdges.Float
            MyBase.OnFormClosed(e)
        End Sub

    End Class

End Namespace
