''' <summary>
''' Event argument types for the phone manager. Unregistration carries nothing, registration carries
''' the PBX name and a keyed collection of lines, and the recording, line-created and line-removed
''' events carry the affected BasePhoneManagerLine.
''' </summary>
Public Class BasePhoneManagerUnregisteredEventArgs
    Inherits EventArgs
End Class

Public Class BasePhoneManagerRegisteredEventArgs
    Inherits EventArgs

    Public Property PBX As String
    ''' <summary>
    ''' Created empty with each instance, so handlers get Nothing here only if a sender replaces it.
    ''' </summary>
    Public Property PhoneLines As New VellaTo.KeyedCollection(Of BasePhoneManagerLine)

End Class

Public Class PhoneCallRecordingErrorEventArgs
    Inherits EventArgs
    Public Line As BasePhoneManagerLine
    Public [Error] As String
End Class

Public Class PhoneCallRecordingEventArgs
    Inherits EventArgs
    Public Line As BasePhoneManagerLine
End Class

Public Class PhoneManagerLineRemovedEventArgs
    Inherits EventArgs
    Public Line As BasePhoneManagerLine
End Class

Public Class PhoneManagerLineCreateEventArgs
    Inherits EventArgs
    Public Line As BasePhoneManagerLine
End Class

Public Class OutgoingNumberSuppressStateEventArgs
    Inherits EventArgs

    Public Property SuppressOutgoingNumberState As Boolean

End Class
