/*
 * Collects a username and password in a dialog that closes only once both fields are non-empty,
 * showing a caller-supplied message and an optional configured info link that opens through the
 * shell.
 */
using System;
using System.Diagnostics;
using System.Windows;

namespace NorvoLor
{
    /// <summary>
    /// Interaction logic for CredentialView.xaml
    /// </summary>
    public partial class CredentialView : Window
    {
        public string Username { get; set; }
        public string Password { get; set; }

        public CredentialView(string message)
        {
            InitializeComponent();

            // The link target is set only when the configured value is non-blank and a well-formed
            // absolute URI; otherwise NavigateUri is left as it was and a warning is traced.
            if (!string.IsNullOrWhiteSpace(ConfigMgr.Configuration.InfoShortcutUrl) &&
                Uri.IsWellFormedUriString(ConfigMgr.Configuration.InfoShortcutUrl, UriKind.Absolute))
            {
                meetingLink.NavigateUri = new Uri(ConfigMgr.Configuration.InfoShortcutUrl);
            }
            else
            {
                Trace.TraceWarning($"Info shortcut uri \"{ConfigMgr.Configuration.InfoShortcutUrl}\" was null or not well-formed.");
            }
            
            this.lblInfo.Text = message;
        }

        private void onLoginClicked(object sender, RoutedEventArgs e)
        {
            this.Username = tbUser.Text;
            this.Password = pbPassword.Password;

            // Both values are stored before validation, so on empty input the properties still
            // hold the partial entry while the window stays open showing a prompt.
            if (string.IsNullOrEmpty(Username) || string.IsNullOrEmpty(Password))
            {
                this.lblInfo.Text = CollaborationTool.GetStringRes("enter_credentials");
                return;
            }

            this.Close();
        }

        private void Hyperlink_RequestNavigate(object sender, System.Windows.Navigation.RequestNavigateEventArgs e)
        {
            // The URI is passed to the shell, so it opens in whatever handler the system
            // associates with it.
            Process.Start(new ProcessStartInfo(e.Uri.AbsoluteUri));
            e.Handled = true;
        }
    }
}
