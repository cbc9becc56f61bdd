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
                Options(host, showContact => showContact.SelectedIndex = 3);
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

        /// <summary>Opens the Options dialog, works on the page's caller lookup box once it shows, and presses OK.</summary>
        private static void Options(OutlookHost host, Action<ComboBox> work)
        {
            var timer = new Timer { Interval = 200 };
            timer.Tick += (s, e) =>
            {
                var dialog = System.Windows.Forms.Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Text == "Options");
                var showContact = dialog?.Controls.Find("comboBoxShowContact", true).OfType<ComboBox>().FirstOrDefault();
                if (showContact == null || !showContact.Visible) return;
                timer.Stop();
                work(showContact);
                dialog.Controls.OfType<Button>().Single(b => b.Text == "OK").PerformClick();
            };
            timer.Start();
            host.ShowOptions();
            timer.Dispose();
        }
    }
}
