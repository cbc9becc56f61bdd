''' <summary>
''' Start of the server wizard: shows ServerWizardForm. The culture argument (en-US, de-DE, fr-FR)
''' is read by the form from My.Application.CommandLineArgs.
''' </summary>
Module Program
    <STAThread>
    Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(New ServerWizardForm)
    End Sub
End Module
