' The twelve DTMF keypad symbols: digits zero to nine, star and hash.
Namespace GeneralEnums
Public Module DTMF
    Public DTMFCodes() As Char = {"0"c, "1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c, "*"c, "#"c}
End Module
End Namespace
