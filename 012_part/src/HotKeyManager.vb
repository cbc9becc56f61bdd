Imports System.Runtime.InteropServices

Namespace VellaTo.HotKeys

    ''' <summary>
    ''' Registers the agent's hot keys system-wide for a window (each with the profile's modifier)
    ''' and removes them again.
    ''' </summary>
    Public Class HotKeyManager

        <DllImport("user32.dll")>
        Private Shared Function RegisterHotKey(ByVal hWnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Boolean
        End Function

        <DllImport("user32.dll")>
        Private Shared Function UnregisterHotKey(ByVal hWnd As IntPtr, ByVal id As Integer) As Boolean
        End Function

        Private ReadOnly Owner As Form
        Private ReadOnly Registered As New List(Of HotKeyObject)

        Public Sub New(ByVal Owner As Form)
            Me.Owner = Owner
        End Sub

        ''' <summary>
        ''' Registers the key with the modifier; the hot key's type is its id.
        ''' </summary>
        Public Sub AddHotKey(ByVal KeyCode As Integer, ByVal Modifier As MODKEY, ByVal HotKeyType As AvailableHotKeys)
            RegisterHotKey(Owner.Handle, HotKeyType, Modifier, KeyCode)
            Registered.Add(New HotKeyObject(CType(KeyCode, Keys), Modifier, HotKeyType))
        End Sub

        ''' <summary>
        ''' Removes every hot key registered here.
        ''' </summary>
        Public Sub ResetHotKeys()
            For Each HotKey As HotKeyObject In Registered
                UnregisterHotKey(Owner.Handle, HotKey.HotKeyType)
            Next
            Registered.Clear()
        End Sub

    End Class

End Namespace
