/*
 * Runs the host side of a meeting for a COM host. Open starts a worker thread that loads stored
 * credentials or asks for them in a dialog, makes sure a device id is saved in the configuration,
 * and starts authentication over a websocket. The result comes back through OnCallback: success
 * stores the token and meeting id, fires OnOpen and opens the meeting in the browser; invalid
 * credentials prompt again and retry on the same connection; any other result closes the session.
 * CloseSession is the one path that resets State to Disconnected and raises OnClose.
 */
using CollaborationToolPluginInterface;
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Threading;

namespace NorvoLor
{
    [ComVisible(true),
    Guid("51CD3962-1180-4A71-A2C2-A86AEE962732"),
    ClassInterface(ClassInterfaceType.None),
    ComSourceInterfaces(typeof(ICollaborationSessionEvents))
    ]
    public class CollaborationSession : ICollaborationSession
    {
        public delegate void OpenDelegate();
        public delegate void CloseDelegate();
        public delegate void PauseDelegate();
        public delegate void ResumeDelegate();

        #region public ICollaborationSession Interface

        public event OpenDelegate OnOpen;
        public event CloseDelegate OnClose;

        /// <summary>
        /// Moves Disconnected to Opening in Open, to Connected in HandleSuccess, and back to
        /// Disconnected in CloseSession.
        /// </summary>
        public SessionStates State { get { return sessionState; } }

        public string InvitationString
        {
            get
            {
                return string.Format("{0}?pin={1}", ConfigMgr.Configuration.MeetingUrl, this.MeetingId);
            }
        }
        public string Name { get; set; }
        /// <summary>
        /// The "invitation_mail" resource is a format string whose {0} receives InvitationString.
        /// </summary>
        public string InvitationText
        {
            get { return string.Format(CollaborationTool.GetStringRes("invitation_mail"), this.InvitationString); }
        }
        #endregion

        #region private Members

        private SessionStates sessionState;
        /// <summary>
        /// Token and MeetingId are set only by HandleSuccess.
        /// </summary>
        private string Token { get; set; }
        private string MeetingId { get; set; }
        /// <summary>
        /// Created in StartVelvodexMeeting and null until then, which is why Close and CloseSession
        /// use the null-conditional call.
        /// </summary>
        private WebsocketCommunicater wsComm;

        #endregion

        public CollaborationSession(Microsoft.Win32.RegistryKey registryRootKey)
        {
            Trace.TraceInformation("CollaborationSession()");
            this.Name = "Velvodex Meeting";
            this.sessionState = SessionStates.Disconnected;
        }

        /// <summary>
        /// The flag is only logged; any answer closes the session.
        /// </summary>
        public void InvitationAccepted(int bAccepted)
        {
            Trace.TraceInformation(string.Format("Invitation accepted:{0}", bAccepted));
            CloseSession();
        }

        /// <summary>
        /// Initializes the collaboration session. 
        /// </summary>
        /// <returns>TRUE: Collaboration-session started synchronously (that should lead to an early answer).
        /// FALSE: Collaboration-session starts asynchronously, callback OnSessionStarted will be called later.</returns>
        public int Open()
        {
            Trace.TraceInformation("Open()");
            // Open returns before the worker thread has done anything, so credentials and
            // authentication happen after the host gets its answer.
            var thread = new Thread(this.StartVelvodexMeeting);
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            this.sessionState = SessionStates.Opening;
            return System.Convert.ToInt32(false);
        }

        private void StartVelvodexMeeting()
        {
            Trace.TraceInformation("Starting Velvodex Meeting");

            //Get credentials from the credential store
            Tuple<string, string> credentials = CredentialMgr.GetCredential();
            // The dialog appears only when nothing is stored under the credential target; stored
            // credentials are used as they are.
            if (credentials == null)
            {
                credentials = GetNewCredentials();
                while (true)
                {
                    if (credentials == null)
                    {
                        Trace.TraceInformation("No username or password entered.");
                        CloseSession();
                        return;
                    }

                    // Each value must be at most 512 characters; a 600-character username brings
                    // the dialog back with the "invalid_credentials" message.
                    if (credentials.Item1.Length <= 512 && credentials.Item2.Length <= 512)
                        break;

                    credentials = GetNewCredentials(CollaborationTool.GetStringRes("invalid_credentials"));
                }
                // Saving here lets the next Open skip the dialog.
                CredentialMgr.SetCredentials(credentials.Item1, credentials.Item2);
            }

            //Connect to service and start CollaborationSession
            this.wsComm = new WebsocketCommunicater();
            // Every authentication result, including retries, arrives through this callback.
            this.wsComm.SetCallback((WebsocketCommunicater.CallbackResult status, Tuple<string, string> tuple, string msg) =>
            {
                OnCallback(status, tuple, msg);
            });

            //Check if there is a DeviceID set, if not: generate one and save in config
            if (string.IsNullOrWhiteSpace(ConfigMgr.Configuration.DeviceId))
            {
                ConfigMgr.Configuration.DeviceId = GenerateDeviceID();
                ConfigMgr.Save();
            }

            //Start authentication
            Trace.TraceInformation("Start Websocket authentication...");
            // Returns no result itself; the outcome is delivered later to OnCallback.
            this.wsComm.GetTokenAndMeetingId(credentials, ConfigMgr.Configuration.DeviceId);
        }


        private void OnCallback(WebsocketCommunicater.CallbackResult status, Tuple<string, string> tuple, string msg)
        {
            Trace.TraceInformation("WebsocketCommunicator callback: " + msg);
            // Any status other than Success and InvalidCredentials ends the session.
            switch (status)
            {
                case WebsocketCommunicater.CallbackResult.Success:
                    HandleSuccess(tuple);
                    break;
                case WebsocketCommunicater.CallbackResult.InvalidCredentials:
                    HandleInvalidCredentials();
                    break;
                default:
                    CloseSession();
                    break;
            }
        }

        /// <summary>
        /// Prompts with the "wrong_credentials" message, applies the same 512-character rule, saves
        /// the new values and calls GetTokenAndMeetingId again on the existing connection, so
        /// another failure comes back here until the user succeeds or cancels.
        /// </summary>
        private void HandleInvalidCredentials()
        {
            //Get new credentials with error message
            Tuple<string, string> credentials = GetNewCredentials(CollaborationTool.GetStringRes("wrong_credentials"));
            while (true)
            {
                if (credentials == null)
                {
                    Trace.TraceWarning("No username or password entered.");
                    CloseSession();
                    return;
                }

                if (credentials.Item1.Length <= 512 && credentials.Item2.Length <= 512)
                    break;

                credentials = GetNewCredentials(CollaborationTool.GetStringRes("invalid_credentials"));
            }

            //Save credentials in credential manager
            CredentialMgr.SetCredentials(credentials.Item1, credentials.Item2);

            //Start authentication with the new credentials
            this.wsComm.GetTokenAndMeetingId(credentials, ConfigMgr.Configuration.DeviceId);
        }

        private void HandleSuccess(Tuple<string, string> tuple)
        {
            // Item1 is the token and Item2 the meeting id. Both, and the Connected state, are set
            // before OnOpen, so handlers that read InvitationString get the pin.
            this.Token = tuple.Item1;
            this.MeetingId = tuple.Item2;
            this.sessionState = SessionStates.Connected;

            // Handlers already see Connected and a complete InvitationString.
            if (this.OnOpen != null)
                this.OnOpen();
            else
                Trace.TraceError("OnOpen-Event is not bound");

            try
            {
                // The token goes into the query string; the error log below writes *** in its
                // place.
                Process.Start(ConfigMgr.Configuration.MeetingUrl + "?token=" + this.Token); //Opens the Browser with the meeting URL and the token
            }
            catch (System.Exception e)
            {
                Trace.TraceError("Could not start browser with: \"" + ConfigMgr.Configuration.MeetingUrl + "?token=***\". " + e.Message);
            }
        }

        /// <summary>
        /// Close the Session/Websocket
        /// </summary>
        public void Close()
        {
            Trace.TraceWarning("Close()");
            // Only closes the websocket; unlike CloseSession it neither resets State nor raises
            // OnClose.
            this.wsComm?.Close();
        }

        public void Pause()
        {
            Trace.TraceWarning("Pause(): Not implemented");
        }

        public void Resume()
        {
            Trace.TraceWarning("Resume(): Not implemented");
        }

        private string GenerateDeviceID()
        {
            // The "D" format gives 36 characters: 32 hex digits in groups of 8-4-4-4-12 joined by
            // hyphens.
            return Guid.NewGuid().ToString("D");
        }

        private Tuple<string, string> GetNewCredentials(string message = "")
        {
            Trace.TraceInformation("GetNewCredentials()");

            Func<Tuple<string, string>> func = new Func<Tuple<string, string>>(() =>
            {
                // The dialog is created inside the delegate so that it is built and shown on the
                // STA thread UIThreadHelper starts.
                var cView = new CredentialView(message);
                cView.ShowDialog();
                // An empty username or password is returned as null, which every caller treats as
                // a cancel and closes the session.
                if (string.IsNullOrEmpty(cView.Username) || string.IsNullOrEmpty(cView.Password))
                {
                    Trace.TraceWarning("No username or password entered.");
                    return null;
                }

                return new Tuple<string, string>(cView.Username, cView.Password);
            });

            // Blocks the calling thread until the dialog closes.
            return UIThreadHelper.RunInUIThread(func);
        }

        private void CloseSession()
        {
            Trace.TraceInformation("() Close session.");

            // Safe to reach before the websocket exists, for example when the first dialog is
            // cancelled.
            this.wsComm?.Close();

            this.sessionState = SessionStates.Disconnected;
            if (this.OnClose != null)
                this.OnClose();
            else
                Trace.TraceError("OnClose-Event not bound");
        }
    }
}
