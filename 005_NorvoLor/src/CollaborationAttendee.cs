/*
 * Starts the attendee side of a meeting for a COM host: Connect stores the invitation and hands
 * the work to a background thread, which opens the invitation in the default browser and reports
 * back through COM events. State starts as Disconnected, becomes Connected just before OnConnect
 * fires, and returns to Disconnected before OnDisconnect fires, all on that worker thread. Pause
 * and Resume only forward to their events.
 */
using CollaborationToolPluginInterface;
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Threading;

namespace NorvoLor
{
    /// <summary>
    /// ComSourceInterfaces exposes the events below to COM clients as connection points of
    /// ICollaborationAttendeeEvents, and ClassInterface None means COM callers reach the class only
    /// through its interfaces.
    /// </summary>
    [
    ComVisible(true),
    Guid("9D1C0722-D21E-451A-8D3E-A5D3C6F8228A"),
    ClassInterface(ClassInterfaceType.None),
    ComSourceInterfaces(typeof(ICollaborationAttendeeEvents))
    ]
    public class CollaborationAttendee : ICollaborationAttendee
    {
        public delegate void ConnectDelegate();
        public delegate void DisconnectDelegate();
        public delegate void ResumeDelegate();
        public delegate void PauseDelegate();

        #region public ICollaborationAttendee Interface

        public event ConnectDelegate OnConnect;
        public event DisconnectDelegate OnDisconnect;
        public event PauseDelegate OnPause;
        public event ResumeDelegate OnResume;

        /// <summary>
        /// Changes only inside JoinVelvodexMeeting, so a caller polling it right after Connect may
        /// still see Disconnected.
        /// </summary>
        public SessionStates State { get { return sessionState; } }
        public string InvitationString { get { return invitationString; } }
        public string Name { get; set; }

        #endregion

        #region private Members

        private SessionStates sessionState;
        private string invitationString;

        #endregion

        public CollaborationAttendee(Microsoft.Win32.RegistryKey registryRootKey)
        {
            this.sessionState = SessionStates.Disconnected;
        }


        /// <summary>
        /// Join the Velvodex Meeting
        /// </summary>
        /// <param name="bstrInvitationString"></param>
        /// <returns>Must be false - this function is always asynchronous
        /// TRUE: Attendee-session started synchronously (that should lead to an early answer)
        /// FALSE: Attendee-session starts asynchronously, callback OnSessionStarted will be called later</returns>
        public int Connect(string bstrInvitationString)
        {
            // Stored before the thread starts because JoinVelvodexMeeting reads it from the field.
            this.invitationString = bstrInvitationString;
            // The thread is a foreground thread with the default apartment state, and Connect does
            // not wait for it.
            new Thread(this.JoinVelvodexMeeting).Start();
            // Convert.ToInt32(false) is 0, which tells the host the session starts asynchronously.
            return System.Convert.ToInt32(false);
        }

        public void Disconnect()
        {
            Trace.TraceWarning("Disconnect(): Not implemented");
        }


        /// <summary>
        /// Raises OnPause synchronously on the caller's thread, without touching State.
        /// </summary>
        public void Pause()
        {
            Trace.TraceWarning("Pause()");
            if (this.OnPause != null)
            {
                this.OnPause();
            }
            else
            {
                Trace.TraceError("OnClose-Event not bound");
            }
        }

        public void Resume()
        {
            Trace.TraceWarning("Resume()");
            if (this.OnResume != null)
            {
                this.OnResume();
            }
            else
            {
                Trace.TraceError("OnResume-Event not bound");
            }
        }

        /// <summary>
        /// Open system web browser with Velvodex Meeting
        /// </summary>
        public void JoinVelvodexMeeting()
        {
            // The outer handler mostly covers exceptions thrown by OnConnect handlers, because
            // browser failures are caught by the inner one.
            try
            {
                //Opens the Browser with the invitation URL
                try
                {
                    Uri uri;
                    if (Uri.TryCreate(this.invitationString, UriKind.Absolute, out uri)
                        && (uri.Scheme == Uri.UriSchemeHttp || uri.Scheme == Uri.UriSchemeHttps))
                    {
                        Process.Start(uri.AbsoluteUri);
                    }
                    else
                    {
                        Trace.TraceError("Could not start browser: \"" + this.invitationString + "\". Not a web address.");
                    }
                }
                catch (System.Exception e)
                {
                    Trace.TraceError("Could not start browser: \"" + this.invitationString + "\". " + e.Message);
                }

                // Reached even when the browser could not be started, so OnConnect fires in either
                // case.
                this.sessionState = SessionStates.Connected;
                if (this.OnConnect != null)
                {
                    this.OnConnect();
                }
                else
                {
                    Trace.TraceError("OnConnect-Event not bound.");
                }
            }
            catch (System.Exception e)
            {
                Trace.TraceError("Could not start the web browser: " + e.Message);
            }

            // Runs after both paths, so each join ends with OnDisconnect right after OnConnect.
            this.sessionState = SessionStates.Disconnected;
            if (this.OnDisconnect != null)
            {
                this.OnDisconnect();
            }
            else
            {
                Trace.TraceError("OnDisconnect-Event not bound.");
            }
        }
    }
}
