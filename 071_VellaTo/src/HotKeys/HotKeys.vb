' Lists hot-key actions, numbered 0 to 13, and modifier flags Alt, Control, Shift and Windows,
' each a separate bit from 1 to 8.
Namespace HotKeys

    Public Enum AvailableHotKeys
        Logoff
        Wrapup
        TerminateDynamicWrapup
        Activity
        AcceptContact
        InvokeSoftPhone
        PrivatePhoneCall
        QualifiedPhoneCall
        PrivateEMail
        QualifiedEMail
        PrivateFax
        QualifiedFax
        HighlightAndDial
        Recording
    End Enum

    Public Enum MODKEY
        MOD_ALT = &H1
        MOD_CONTROL = &H2
        MOD_SHIFT = &H4
        MOD_WIN = &H8
    End Enum

End Namespace
