''' <summary>
''' The wizard's start: runs Form1, which takes its culture from the command line.
''' </summary>
Public Module Start
    <STAThread>
    Public Sub Main()
        Application.Run(New Form1)
    End Sub
End Module
