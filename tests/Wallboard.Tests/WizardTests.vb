Imports System.IO
Imports System.Xml.Linq

<Collection("Wallboard")>
Public Class WizardTests

    ''' <summary>
    ''' The wizard ends its process when it finishes, so it runs in a child process (the csharp
    ''' shell) on a registry of its own, as a user would go through it: Next, the dispatchers, Next,
    ''' Finish.
    ''' </summary>
    <Fact>
    Public Sub TheWizardWritesTheDispatchersAndSkipsAnEmptyOne()
        Dim store = Path.Combine(Path.GetTempPath(), "wbwizard-" & Guid.NewGuid().ToString("N"))
        Dim options = Path.Combine(store, "LocalMachine", "software", "wellevex limited", "mycontactcenter", "mcc", "current", "options")
        Directory.CreateDirectory(options)
        File.WriteAllText(Path.Combine(options, "values.xml"), "<values><value name=""Dispatcher2"" type=""string"">old</value></values>")
        Dim script = Path.Combine(store, "run.cs")
        File.WriteAllText(script, String.Join(vbLf,
            "using System.Windows.Forms;",
            "var f = new WallboardWizard.Form1();",
            "f.Show(); Application.DoEvents();",
            "Func<Control, IEnumerable<Control>> all = null;",
            "all = c => c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(all(x)));",
            "Action next = () => { var page = all(f).First(c => c.Name == ""HostPanel"").Controls[0]; Wallboard.Tests.XClick.At(all(f).First(c => c.Name == ""BTNNext""));",
            "  for (var limit = DateTime.Now.AddMinutes(2); !f.IsDisposed && page.Parent != null && DateTime.Now < limit; ) Application.DoEvents(); };",
            "next();",
            "all(f).First(c => c.Name == ""Dispatcher1"").Text = ""127.0.0.1"";",
            "all(f).First(c => c.Name == ""Dispatcher2"").Text = """";",
            "next();",
            "next();"))
        Dim wizard = GetType(WallboardWizard.Form1).Assembly.Location
        Dim start As New ProcessStartInfo("csharp", $"-r:""{wizard}"" -r:""{GetType(XClick).Assembly.Location}"" -r:System.Windows.Forms ""{script}""") With {
            .UseShellExecute = False, .WorkingDirectory = Path.GetDirectoryName(wizard)}
        start.EnvironmentVariables("MONO_REGISTRY_PATH") = store
        Using child = Process.Start(start)
            Assert.True(child.WaitForExit(120000))
        End Using

        Dim values = XElement.Load(Path.Combine(options, "values.xml")).Elements("value").ToDictionary(Function(v) CStr(v.Attribute("name")), Function(v) v.Value)
        Assert.Equal("127.0.0.1", values("Dispatcher1"))
        Assert.Equal("old", values("Dispatcher2"))
        Directory.Delete(store, True)
    End Sub

End Class
