''' <summary>
''' The agent client's start: runs the form Agent (the PBX master may be given as the first argument).
''' </summary>
Module Start
    Sub Main()
        ' The form and its controls start many short pool tasks at once (translation, updaters, the phone manager's
        ' five-second wait for its own task); Mono adds pool threads only slowly, so enough are there from the start.
        Threading.ThreadPool.SetMinThreads(64, 64)
        Application.Run(New Agent)
    End Sub
End Module
