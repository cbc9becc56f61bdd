''' <summary>
''' Start of the logger wizard: shows Form1. The culture argument (en-US, de-DE, fr-FR) is read by
''' the form from My.Application.CommandLineArgs.
''' </summary>
Module Program
    <STAThread>
    Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(New Form1)
    End Sub
End Module
