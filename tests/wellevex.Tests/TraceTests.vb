Imports System.IO
Imports wellevex.Tracing

Public Class TraceTests
    <Fact>
    Public Sub TraceWritesToItsLogFile()
        ' The installer creates ProgramData\<OEM path>; the log writer appends a file there.
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),
                                  OEMSettings.ProjectSpecifics.ProjectConstants.CompanyName, OEMSettings.ProjectSpecifics.ProjectConstants.ProductName)
        Directory.CreateDirectory(folder)
        Dim marker = "trace-test-" & Guid.NewGuid().ToString("N")
        Dim trace As New Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, New wellevex.Versioning.VersionNumber("1.2.3.4"))
        trace.Always(marker)
        trace.Verbose(marker & "-verbose")
        ' No logger listens on 514 here, so the writer falls back to its file.
        LogWriter.GetLogWriter().Connect()
        Dim found As String = Nothing
        Dim until = DateTime.Now.AddSeconds(20)
        Do While found Is Nothing AndAlso DateTime.Now < until
            Threading.Thread.Sleep(200)
            For Each file In Directory.GetFiles(folder, "*.log")
                Try
                    Dim text = IO.File.ReadAllText(file)
                    If text.Contains(marker) Then found = text
                Catch ex As IOException
                End Try
            Next
        Loop
        Assert.NotNull(found)
        Assert.Contains("ALWAYS:", found)
        Assert.Contains("01.002.003.00004", found)
        ' The default switch stands at Error, so the verbose line is not written.
        Assert.DoesNotContain(marker & "-verbose", found)
    End Sub

    <Fact>
    Public Sub CreateStringJoinsAndMarksNothing()
        Assert.Equal("id-7", Trace.CreateString("id", Nothing, 7))
    End Sub
End Class
