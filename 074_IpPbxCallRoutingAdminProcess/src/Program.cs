/*
 * Runs a process that is started with one encrypted argument, turns it back into server, user and
 * token data, and uses that data to run a native call routing manager over the client line
 * manager's COM interface. ProcessParamameter carries the data both ways: ToString serializes it
 * to XML, protects it for the current Windows user with DPAPI and encodes it, and the string
 * constructor reverses those steps. Main decodes the argument, sets up OLE, stops a non-idle cloud
 * connector, then creates, starts and destroys the manager in that order. Any exception is shown
 * in a message box and gives exit code 1.
 */
using System;
using System.Globalization;
using System.Runtime.InteropServices;
using System.Threading;
using System.Xml.Serialization;
using System.IO;
using System.Security.Cryptography;
using System.Reflection;

using IpPbx;
using IpPbx.CLMgrLib;
using System.Windows.Forms;

namespace IpPbx.CallRoutingAdmin.Process
{
    [Serializable]
    public class ProcessParamameter
    {
        public string ServerName { get; set; }
        public string UserUPN { get; set; }
        public int UserId { get; set; }
        public string AccessToken { get; set; }
        public string RefreshToken { get; set; }

        // You could use any arbitrary GUID here.
        static byte[] entropy = new Guid("D75DE669-8B72-4511-AFFE-E326264153B9").ToByteArray();

        public ProcessParamameter()
        {
        }

        /// <summary>
        /// Reverses ToString: restores '/' from '$', decodes base64, unprotects under the current
        /// user's DPAPI scope, then deserializes XML.
        /// </summary>
        public ProcessParamameter(string encodedParameter)
        {
            // base64 doesn't work on url, we use $ in determine of /, need convert it back.
            byte[] encryptedMessage = Convert.FromBase64String(encodedParameter.Replace('$', '/'));
            // Entropy isn't required, but if you use it, you MUST be able to provide
            // the same byte array on Decrypt successfully.            
            byte[] originalMessage = ProtectedData.Unprotect(encryptedMessage, entropy, DataProtectionScope.CurrentUser);

            XmlSerializer reader = new XmlSerializer(typeof(ProcessParamameter));
            using (MemoryStream ms = new MemoryStream(originalMessage))
            {
                // A constructor cannot replace this, so the values are read into a temporary
                // object and copied across one property at a time.
                ProcessParamameter p = reader.Deserialize(ms) as ProcessParamameter;
                ServerName = p.ServerName;
                UserUPN = p.UserUPN;
                UserId = p.UserId;
                AccessToken = p.AccessToken;
                RefreshToken = p.RefreshToken;
            }
        }

        public override string ToString()
        {
            // http://msdn.microsoft.com/en-us/library/system.security.cryptography.protecteddata.aspx
            XmlSerializer writer = new XmlSerializer(typeof(ProcessParamameter));

            using (MemoryStream ms = new MemoryStream())
            {
                writer.Serialize(ms, this);

                // With CurrentUser scope, Unprotect succeeds only under the same user's
                // credentials, so the encoding and decoding processes must run as that user.
                byte[] encryptedMessage = ProtectedData.Protect(ms.ToArray(), entropy, DataProtectionScope.CurrentUser);
                // '+' '/' will take speical meaning on url, replace base64 '/' with '$'.
                string s = Convert.ToBase64String(encryptedMessage).Replace('/', '$');
                return s;
            }
        }

    }

    class Program
    {
        /// <summary>
        /// Members take the values 0 to 6 in declaration order, and Main compares them as integers
        /// with the status the line manager returns, so the order must match that status.
        /// </summary>
        enum EClientTunnelStatus
        {
            e_ClientTunnelIdle,
            e_ClientTunnelConnecting,
            e_ClientTunnelConnected,
            e_ClientTunnelStarted,
            e_ClientTunnelDisconnected,
            e_ClientTunnelFailed,
            e_ClientTunnelNoConfig
        }

        static class NativeMethods
        {
            [DllImport("CallRoutingMgr.dll")]
            public static extern Int32 StartCallRoutingManager(/*[in] Int32*/ Int32 nMode, /*[in] Int32*/ Int32 lLineManagerInterface, /*[in] Int32*/ Int32 lUserInterface /*L'Null'*/, /*[in] Int32*/ Int32 lPbxInterface /*L'Null'*/);

            [DllImport("CallRoutingMgr.dll")]
            public static extern void DestroyCallRoutingManager();

            // called for cloud connection
            [DllImport("CallRoutingMgr.dll", CharSet = CharSet.Unicode)]
            public static extern Int32 CreateCallRoutingManagerWithTokensUserID(/*[in] LPCWSTR*/ String pwsServerName, /*[in] LPCWSTR*/ String pwsUserName, /*[in] LPCWSTR*/ String pwsAccessToken, /*[in] LPCWSTR*/ String pwsRefreshToken, /*[in] Int32*/ Int32 UserID);

            [DllImport("ole32.dll")]
            public static extern Int32 OleInitialize(IntPtr pvReserved);
        }

        [STAThread]
        static int Main(string[] args)
        {
            IntPtr pUnk = IntPtr.Zero;

            try
            {
                try
                {
                    // The culture name comes from application settings and applies to both
                    // formatting and UI resources on this thread.
                    Application.CurrentCulture = new CultureInfo(Properties.Settings.Default.Culture);
                    Thread.CurrentThread.CurrentCulture = Application.CurrentCulture;
                    Thread.CurrentThread.CurrentUICulture = Application.CurrentCulture;
                }
                catch (Exception)	// ignore any failures to set culture because we can continue without it
                {
                }

                // The whole parameter set travels as exactly one argument.
                if (args.Length != 1) throw new ArgumentException("Invalid command line.");

                ProcessParamameter parameter = new ProcessParamameter(args[0]);

                // OLE is initialized on this STA thread before the COM line manager is created.
                // ThrowExceptionForHR throws only for failure codes, so a success code such as
                // S_FALSE passes.
                int hr = NativeMethods.OleInitialize(System.IntPtr.Zero);
                Marshal.ThrowExceptionForHR(hr);

                IpPbx.CLMgrLib.ClientLineMgr oClientLineMgr = new IpPbx.CLMgrLib.ClientLineMgr();
                if (oClientLineMgr != null)
                {
                    string pwsLastTunnelErrorDetailDescription;
                    int pe_TunnelStatus = (int)EClientTunnelStatus.e_ClientTunnelNoConfig;
                    oClientLineMgr.GetCloudConnectorStatus(out pwsLastTunnelErrorDetailDescription, out pe_TunnelStatus);
                    // Any status other than idle stops the connector, including connecting, failed
                    // and no-config.
                    if (pe_TunnelStatus != (int)EClientTunnelStatus.e_ClientTunnelIdle)
                    {
                        oClientLineMgr.StopCloudConnector();
                    }

                    // The returned interface pointer carries a reference that this method owns and
                    // releases in the finally block.
                    pUnk = Marshal.GetComInterfaceForObject(oClientLineMgr, typeof(IClientLineMgr2));
                }

                // Token-based creation must succeed before the manager can be started.
                hr = NativeMethods.CreateCallRoutingManagerWithTokensUserID(parameter.ServerName, parameter.UserUPN, parameter.AccessToken, parameter.RefreshToken, parameter.UserId);
                Marshal.ThrowExceptionForHR(hr);

                // Mode 1 is the phonebook mode, and the line manager pointer is passed as a 32-bit
                // integer.
                hr = NativeMethods.StartCallRoutingManager(/*iPhoneBook*/1, pUnk.ToInt32(), 0, 0);
                Marshal.ThrowExceptionForHR(hr);

                // The manager is destroyed after StartCallRoutingManager returns a success code.
                NativeMethods.DestroyCallRoutingManager();
            }
            catch (Exception e)
            {
                // The caption is the executing assembly's name, and the full exception text shows
                // in the box.
                MessageBox.Show(e.ToString(), Assembly.GetExecutingAssembly().GetName().Name, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return 1;
            }
            finally
            {
                // Runs on success and failure alike and releases the reference taken by
                // GetComInterfaceForObject only when one was obtained.
                if (pUnk != IntPtr.Zero) Marshal.Release(pUnk);
            }

            return 0;
        }
    }
}
