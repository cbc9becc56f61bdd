using System;
using System.Linq;
using System.Windows.Forms;
using IpPbx.Client.Plugin.Outlook.RegistrySettings;
using Microsoft.Office.Interop.Outlook;
using Microsoft.Win32;
using Xunit;

namespace OutlookAddin.Tests
{
    public class OptionsTests
    {
        /// <summary>
        /// Outlook's Options dialog with the add-in's page: the user chooses to look up external and internal callers and
        /// presses OK; the choice is in the user's registry, and the page shows it when the dialog is opened again.
        /// </summary>
        [Fact]
        public void OptionsPageChoiceIsStored()
        {
            using (var host = new OutlookHost())
            {
                host.Connect(typeof(IpPbxOutlookAddin.AddinModule).Assembly.Location);
                host.Show();
                // A click into the box, then Down to its last entry (external and internal callers).
                Options(host, showContact => { XClick.At(showContact, showContact.ClientRectangle); XClick.Press("Down", "Down", "Down", "Down"); });
                using (var key = Registry.CurrentUser.OpenSubKey(AddinOptionsProvider.KeyPath))
                {
                    Assert.Equal(1, key.GetValue("IdentifyExternalCall"));
                    Assert.Equal(1, key.GetValue("IdentifyInternalCall"));
                }

                int shown = -1;
                Options(host, showContact => shown = showContact.SelectedIndex);
                Assert.Equal(3, shown);
            }
        }

        /// <summary>Clicks the host's Options… button, works on the page's caller lookup box once it shows, and clicks OK.</summary>
        private static void Options(OutlookHost host, Action<ComboBox> work)
        {
            var ribbon = host.Controls.OfType<ToolStrip>().Single();
            var options = ribbon.Items.Cast<ToolStripItem>().Single(b => b.Text == "Options…");
            bool pressed = false;
            var timer = new Timer { Interval = 200 };
            timer.Tick += (s, e) =>
            {
                var dialog = System.Windows.Forms.Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Text == "Options");
                var showContact = dialog?.Controls.Find("comboBoxShowContact", true).OfType<ComboBox>().FirstOrDefault();
                if (showContact == null || !showContact.Visible) return;
                timer.Stop();
                work(showContact);
                var ok = dialog.Controls.OfType<Button>().Single(b => b.Text == "OK");
                XClick.At(ok, ok.ClientRectangle);
                pressed = true;
            };
            timer.Start();
            XClick.At(ribbon, options.Bounds);
            Func<bool> open = () => System.Windows.Forms.Application.OpenForms.Cast<Form>().Any(f => f.Text == "Options");
            for (DateTime limit = DateTime.Now.AddMinutes(2); !(pressed && !open()) && DateTime.Now < limit; ) System.Windows.Forms.Application.DoEvents();
            timer.Dispose();
        }
    }
}
