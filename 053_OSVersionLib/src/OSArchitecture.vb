''' <summary>
''' Tells whether OSVersionInfo found a 64-bit (x64) or 32-bit (x86) operating system.
''' </summary>
Public Enum OSArchitecture
    x86
    x64
End Enum
