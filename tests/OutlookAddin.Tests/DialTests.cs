using System;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Microsoft.Office.Interop.Outlook;
using Microsoft.Win32;
using Xunit;

namespace OutlookAddin.Tests
{
    public class DialTests
    {
        /// <summary>
        /// Outlook (the host stand-in) with the add-in: the contact is selected, the contacts tab's button opens the dialer and
        /// a click on the contact's number hands it as a tel: URL to the shell, which hands it to the PBX client's line manager.
        /// </summary>
        [Fact]
        public void RibbonDialsTheContactsNumberOnTheLineManager()
        {
            // The shell's tel: registration of the PBX client, as Mono finds it: a program named like the URL on the PATH
            // (stubs/CLMgr/shell/tel); the test's link keeps what the line manager prints.
            string dir = Path.Combine(Path.GetTempPath(), "dial-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            string calls = Path.Combine(dir, "calls.txt");
            string tel = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(typeof(DialTests).Assembly.Location), "../../../../../stubs/CLMgr/shell/tel"));
            string link = Path.Combine(dir, "tel:" + Uri.EscapeUriString("+41 44 555 12 34"));
            File.WriteAllText(link, "#!/bin/sh\nexec \"" + tel + "\" \"$(basename \"$0\")\" >> \"" + calls + "\" 2>&1\n");
            System.Diagnostics.Process.Start("chmod", "+x \"" + link + "\"").WaitForExit();
            Environment.SetEnvironmentVariable("PATH", dir + ":" + Environment.GetEnvironmentVariable("PATH"));

            using (var host = new OutlookHost())
            {
                var contact = host.AddContact("Anna Berger", "+41 44 555 12 34");
                host.Connect(typeof(IpPbxOutlookAddin.AddinModule).Assembly.Location);
                host.Select(contact);
                host.Show();
                var ribbon = host.Controls.OfType<ToolStrip>().Single();
                var call = host.RibbonButtons().Single();
                var button = ribbon.Items.Cast<ToolStripItem>().Single(b => b.Text == ((string)call.Attribute("label") ?? (string)call.Attribute("id")));

                // The user clicks the number in the dialer once it shows.
                bool clicked = false;
                var timer = new System.Windows.Forms.Timer { Interval = 200 };
                timer.Tick += (s, e) =>
                {
                    var dialer = System.Windows.Forms.Application.OpenForms.OfType<IpPbxOutlookAddin.PhoneDialerForm>().FirstOrDefault();
                    var number = dialer?.Controls.OfType<Label>().FirstOrDefault(l => l.Text == "+41 44 555 12 34");
                    if (number == null || !dialer.Visible) return;
                    timer.Stop();
                    XClick.At(number, number.ClientRectangle);
                    clicked = true;
                };
                timer.Start();
                XClick.At(ribbon, button.Bounds);
                for (DateTime limit = DateTime.Now.AddMinutes(2); !(clicked && !System.Windows.Forms.Application.OpenForms.OfType<IpPbxOutlookAddin.PhoneDialerForm>().Any()) && DateTime.Now < limit; ) System.Windows.Forms.Application.DoEvents();
                timer.Dispose();
            }

            for (int i = 0; i < 300 && !(File.Exists(calls) && File.ReadAllText(calls).Contains("line ")); i++) Thread.Sleep(100);
            Assert.Contains("dials +41 44 555 12 34 on line 0", File.ReadAllText(calls));
        }
        /// <summary>
        /// A project code the user types into the dialer before clicking the number is kept in the user's registry, so the
        /// next dialer offers it.
        /// </summary>
        [Fact]
        public void ProjectCodeTypedBeforeDiallingIsKept()
        {
            // The PBX client's tel: handler as Mono finds it on the PATH; this one takes the call and does nothing.
            string dir = Path.Combine(Path.GetTempPath(), "dial-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            string link = Path.Combine(dir, "tel:*4711#" + Uri.EscapeUriString("+41 44 555 12 34"));
            File.WriteAllText(link, "#!/bin/sh\nexit 0\n");
            System.Diagnostics.Process.Start("chmod", "+x \"" + link + "\"").WaitForExit();
            Environment.SetEnvironmentVariable("PATH", dir + ":" + Environment.GetEnvironmentVariable("PATH"));

            using (var host = new OutlookHost())
            {
                var contact = host.AddContact("Anna Berger", "+41 44 555 12 34");
                host.Connect(typeof(IpPbxOutlookAddin.AddinModule).Assembly.Location);
                host.Select(contact);
                host.Show();
                var ribbon = host.Controls.OfType<ToolStrip>().Single();
                var call = host.RibbonButtons().Single();
                var button = ribbon.Items.Cast<ToolStripItem>().Single(b => b.Text == ((string)call.Attribute("label") ?? (string)call.Attribute("id")));

                // Once the dialer shows, the user clicks on it, tabs to the project code box, types 4711 and clicks the number.
                int step = 0;
                var timer = new System.Windows.Forms.Timer { Interval = 200 };
                timer.Tick += (s, e) =>
                {
                    var dialer = System.Windows.Forms.Application.OpenForms.OfType<IpPbxOutlookAddin.PhoneDialerForm>().FirstOrDefault();
                    if (dialer == null || !dialer.Visible) return;
                    var code = dialer.Controls.OfType<ComboBox>().Single();
                    if (step == 0) XClick.At(dialer, new System.Drawing.Rectangle(dialer.ClientSize.Width - 2, dialer.ClientSize.Height - 2, 1, 1));
                    else if (step == 1 && !code.ContainsFocus) { XClick.Press("Tab"); return; }
                    else if (step == 1) XClick.Press("4", "7", "1", "1");
                    else if (code.Text == "4711")
                    {
                        timer.Stop();
                        var number = dialer.Controls.OfType<Label>().First(l => l.Text == "+41 44 555 12 34");
                        XClick.At(number, number.ClientRectangle);
                    }
                    else return;
                    step++;
                };
                timer.Start();
                XClick.At(ribbon, button.Bounds);
                for (DateTime limit = DateTime.Now.AddMinutes(2); !(step == 3 && !System.Windows.Forms.Application.OpenForms.OfType<IpPbxOutlookAddin.PhoneDialerForm>().Any()) && DateTime.Now < limit; ) System.Windows.Forms.Application.DoEvents();
                timer.Dispose();
            }

            using (var key = Registry.CurrentUser.OpenSubKey(IpPbxOutlookAddin.PhoneDialerSettings.KeyPath))
                Assert.Equal(new[] { "4711" }, key?.GetValue("ProjectCodes") as string[]);
        }
    }
}
