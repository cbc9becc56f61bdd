' Holds one hot-key definition (a key code, a modifier and a numeric hot-key ID) and exposes the
' ID as an AvailableHotKeys value.
Imports System.Windows.Forms


Namespace HotKeys
Public Class HotKeyObject
    Private mKeyCode As Keys
    Private mModifier As MODKEY
    Private mHotKeyID As Integer

    ''' <summary>
    ''' Returns only the key name; the modifier and ID are left out, so two objects that differ in
    ''' those show the same text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mKeyCode.ToString()
    End Function

    Public Property KeyCode() As Keys
        Get
            Return mKeyCode
        End Get
        Set(ByVal Value As Keys)
            mKeyCode = Value
        End Set
    End Property

    Public Property Modifier() As MODKEY
        Get
            Return mModifier
        End Get
        Set(ByVal Value As MODKEY)
            mModifier = Value
        End Set
    End Property

    Public Property HotKeyType() As AvailableHotKeys
        Get
            ' The stored integer is cast without validation, so an ID passed to the constructor
            ' that has no matching AvailableHotKeys member comes back as a bare number.
            Return CType(mHotKeyID, AvailableHotKeys)
        End Get
        Set(ByVal Value As AvailableHotKeys)
            mHotKeyID = CType(Value, Integer)
        End Set
    End Property

    Public Sub New(ByVal NewKeyCode As Keys, ByVal NewModifier As MODKEY, ByVal NewHotKeyID As Integer)
        Me.mKeyCode = NewKeyCode
        Me.mModifier = NewModifier
        Me.mHotKeyID = NewHotKeyID
    End Sub

End Class
End Namespace
