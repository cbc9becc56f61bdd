' Blocks the calling thread, polling each second, until a debugger attaches.
Option Explicit On
Public Module Debugging
    Public Sub WaitForDebugger()
		While System.Diagnostics.Debugger.IsAttached = False
			System.Threading.Thread.Sleep(1000)
		End While
	End Sub
End Module
