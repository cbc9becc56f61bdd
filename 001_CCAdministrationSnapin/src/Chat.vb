Imports System.Collections.Concurrent

Public Module Chat

    ''' <summary>
    ''' Thread-safe map of open chat windows, keyed by a Long id.
    ''' </summary>
    Public ChatWindows As New ConcurrentDictionary(Of Long, ChatForm)

End Module
