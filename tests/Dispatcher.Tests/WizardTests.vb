Imports System.IO
Imports System.Xml.Linq

Public Class WizardTests

    ''' <summary>
    ''' The wizard ends its process when it finishes, so it runs in a child process (the csharp
    ''' shell) on a registry of its own, as a user goes through it: Next, a local service account
    ''' and its password, Next, Finish. The Windows commands it calls are the stand-ins that fail.
    ''' </summary>
    <Fact>
    Public Sub FinishLeavesSkipSubstituteNumberCheckInTheRegistry()
        Dim store = Path.Combine(Path.GetTempPath(), "dispwizard-" & Guid.NewGuid().ToString("N"))
        Dim account = "mccwiz" & Process.GetCurrentProcess().Id
        Dim script = Path.Combine(store, "run.cs")
        Directory.CreateDirectory(store)
        File.WriteAllText(script, String.Join(vbLf,
            "using System.Windows.Forms;",
            "var f = new Dispatcher_Wizard.Form1();",
            "f.Show(); Application.DoEvents();",
            "Func<Control, IEnumerable<Control>> all = null;",
            "all = c => c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(all(x)));",
            "Action next = () => { var page = all(f).First(c => c.Name == ""HostPanel"").Controls[0]; Dispatcher.Tests.XClick.At(all(f).First(c => c.Name == ""BTNNext""));",
            "  for (var limit = DateTime.Now.AddMinutes(2); !f.IsDisposed && page.Parent != null && DateTime.Now < limit; ) Application.DoEvents(); };",
            "Action<string, string> type = (name, text) => { var c = all(f).First(x => x.Name == name); c.Focus(); Application.DoEvents(); c.Text = text; };",
            "next();",
            $"type(""UserTXT"", @"".\{account}""); type(""PasswordTXT"", ""Wizard-1"");",
            "next();",
            "next();"))
        Dim wizard = GetType(Dispatcher_Wizard.Form1).Assembly.Location
        Dim commands = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(wizard), "..", "..", "..", "..", "..", "stubs", "WindowsCommands"))
        Dim start As New ProcessStartInfo("csharp", $"-r:""{wizard}"" -r:""{GetType(XClick).Assembly.Location}"" -r:System.Windows.Forms ""{script}""") With {
            .UseShellExecute = False, .WorkingDirectory = Path.GetDirectoryName(wizard)}
        start.EnvironmentVariables("MONO_REGISTRY_PATH") = store
        start.EnvironmentVariables("PATH") = commands & ":" & Environment.GetEnvironmentVariable("PATH")
        Process.Start("sh", $"-c ""useradd -M {account} && echo {account}:Wizard-1 | chpasswd""").WaitForExit()
        Try
            Using child = Process.Start(start)
                Assert.True(child.WaitForExit(120000))
            End Using
        Finally
            Process.Start("userdel", account).WaitForExit()
        End Try

        For Each vendor In {"swyx", "t-com"}
            Dim values = XElement.Load(Path.Combine(store, "LocalMachine", "software", vendor, "ippbxsrv", "currentversion", "options", "values.xml"))
            Assert.Equal("0", values.Elements("value").Single(Function(v) CStr(v.Attribute("name")) = "SkipSubstituteNumberCheck").Value)
        Next
        Directory.Delete(store, True)
    End Sub

    ''' <summary>
    ''' The wizards' account page (063's UserDataControl): the user types an account, opens the
    ''' account search and closes it without choosing one; the typed account stays.
    ''' </summary>
    <Fact>
    Public Sub ClosingTheAccountSearchKeepsTheTypedAccount()
        Using form As New Windows.Forms.Form, page As New ADInformation.UserDataControl With {.Dock = Windows.Forms.DockStyle.Fill}
            form.Controls.Add(page)
            form.Show()
            Windows.Forms.Application.DoEvents()
            Dim find = Function(name As String) page.Controls.Find(name, True).First()
            find("UserTXT").Focus()
            Windows.Forms.Application.DoEvents()
            find("UserTXT").Text = ".\agent1"
            find("PasswordTXT").Focus()
            Windows.Forms.Application.DoEvents()

            Dim closed = False
            Using closer As New Windows.Forms.Timer With {.Interval = 500}
                AddHandler closer.Tick, Sub()
                                            For Each dialog In Windows.Forms.Application.OpenForms.OfType(Of ADInformation.UserSelector)().ToList()
                                                dialog.Close()
                                                closed = True
                                            Next
                                        End Sub
                closer.Start()
                XClick.At(find("BTNSearch"))
                Dim limit = DateTime.Now.AddSeconds(30)
                While Not closed AndAlso DateTime.Now < limit
                    Windows.Forms.Application.DoEvents()
                End While
            End Using
            Windows.Forms.Application.DoEvents()

            Assert.True(closed)
            Assert.Equal(".\agent1", find("UserTXT").Text)
            Assert.Equal("agent1", page.SelectedUser)
        End Using
    End Sub

End Class
