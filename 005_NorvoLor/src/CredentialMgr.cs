/*
 * Reads, saves and removes one username and password pair in the Windows Credential Manager under
 * a single fixed target name. A missing entry reads as null, and the save and remove calls report
 * failure as false instead of throwing.
 */
using System;
using System.ComponentModel;
using System.Net;

namespace NorvoLor
{
    public static class CredentialMgr
    {
        private const string CredentialTarget = "VelvodexMeeting";

        public static Tuple<string, string> GetCredential()
        {
            NetworkCredential nc = AdysTech.CredentialManager.CredentialManager.GetCredentials(CredentialTarget);

            if (nc == null)
                return null;

            return new Tuple<string, string>(nc.UserName, nc.Password);
        }

        public static bool SetCredentials(string username, string password)
        {
            NetworkCredential credentials = new NetworkCredential(username, password);
            try
            {
                // Only a Win32Exception becomes false; any other exception reaches the caller.
                AdysTech.CredentialManager.CredentialManager.SaveCredentials(CredentialTarget, credentials);
                return true;
            }
            catch (Win32Exception)
            {
                return false;
            }
        }

        public static bool RemoveCredentials()
        {
            try
            {
                // Any exception, not only a Win32 failure, becomes false.
                return AdysTech.CredentialManager.CredentialManager.RemoveCredentials(CredentialTarget);
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
