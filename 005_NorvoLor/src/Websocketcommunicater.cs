/*
 * Runs a login sequence over a Phoenix websocket: it connects with the credentials as connection
 * parameters, joins an authentication channel, pushes a token request on it, then joins a
 * conference channel and reports the token together with the first conference code. Every outcome
 * goes through the single callback registered with SetCallback, which must be set before
 * GetTokenAndMeetingId starts the chain. After Connect, each stage is started from the OK reply
 * handler of the stage before it, and the failure paths shown leave their channel before
 * reporting. Socket open and close events toggle ConnectionOpen, and raw socket messages
 * accumulate in Messages.
 */
using System.Collections.Generic;
using System.Diagnostics;
using System.Threading;
using System;
using Newtonsoft.Json.Linq;
using Phoenix;

namespace NorvoLor
{
    public sealed class WebsocketCommunicater
    {
        /// <summary>
        /// Success is the only result that comes with a non-null tuple; every other result passes
        /// null plus a message text.
        /// </summary>
        public enum CallbackResult { Success, Failure, Timeout, InvalidCredentials }

        readonly string host;
        readonly Socket socket;
        readonly Socket.OnOpenDelegate onOpenCallback;
        readonly Socket.OnClosedDelegate onCloseCallback;
        /// <summary>
        /// Filled by onMessageCallback with each raw socket message and returned as the same list
        /// through Messages; nothing here clears it.
        /// </summary>
        readonly List<string> onMessageData;
        readonly Socket.OnMessageDelegate onMessageCallback;

        /// <summary>
        /// Invoked without a null check on every path, so SetCallback has to run before
        /// GetTokenAndMeetingId.
        /// </summary>
        Action<CallbackResult, Tuple<string, string>, string> callback;

        public bool ConnectionOpen { get; set; }
        public List<string> Messages { get { return onMessageData; } }

        public WebsocketCommunicater()
        {
            host = ConfigMgr.Configuration.LoginUrl;

            // The handlers are kept in fields so the same delegate instances are the ones attached
            // to the socket events further down.
            onOpenCallback = () => ConnectionOpen = true;
            onCloseCallback = (code, msg) => ConnectionOpen = false;
            onMessageData = new List<string>();
            onMessageCallback = m => onMessageData.Add(m);

            var verComps = Environment.OSVersion.Version;
            // Major and minor are joined as text, not added: version 6.2 gives 62 and 10.0 gives
            // 100, so only versions whose joined value is 61 or lower take the first branch.
            int osVersion = int.Parse(verComps.Major.ToString() + verComps.Minor); //Windows 7: 61
            Trace.TraceInformation(string.Format("Running on OS version: {0}", osVersion));

            // With Windows 7, the ClientWebSocket disconnections correctly within a timeout of 5 seconds,
            // whereas the websocket-sharp version does not. With Windows 10 the versions behave the other way around:
            // The websocket-sharp version disconnects correctly, whereas the ClientWebSocket version does not,
            // even when waiting for the timeout of 5 seconds.
            if (osVersion <= 61)
            {
                Trace.TraceInformation("Using the websocket sharp implementation");

                // Both branches pass identical options and differ only in the socket factory;
                // channels rejoin at a 200 ms interval.
                socket = new Socket(new WebsocketSharpFactory(), new Socket.Options()
                {
                    channelRejoinInterval = TimeSpan.FromMilliseconds(200),
                    logger = new BasicLogger(),
                });
            }
            else
            {
                Trace.TraceInformation("Using the .net websocket implementation");

                socket = new Socket(new ClientWebSocketFactory(), new Socket.Options()
                {
                    channelRejoinInterval = TimeSpan.FromMilliseconds(200),
                    logger = new BasicLogger(),
                });
            }

            // register socket callbacks
            socket.OnOpen += onOpenCallback;
            socket.OnMessage += onMessageCallback;
            socket.OnClose += onCloseCallback; // called when channel is closed()
            // socket.OnError:
            // Not called when 
            // - channel was disconnected by server (e.g. shutdown server during active session)
            // - channel.Leave() was called
            // Additional websocket channel errors however are always leading to a socket close
        }

        public void SetCallback(Action<CallbackResult, Tuple<string, string>, string> callback)
        {
            this.callback = callback;
        }

        /// <summary>
        /// Only the connect step runs synchronously here; authentication, the token request and the
        /// meeting lookup report back through the callback from reply handlers rather than through
        /// a return value.
        /// </summary>
        public void GetTokenAndMeetingId(Tuple<string, string> credentials, string deviceId)
        {
            // Connect to websocket
            if (!Connect(credentials, deviceId))
            {
                // Return with failure
                callback(CallbackResult.Failure, null, "Not able to connect to " + host);
                return;
            }

            // Authenticate
            Authenticate();
        }

        public void Close()
        {
            // Any state other than Closing or Closed triggers a disconnect, so a
            // socket already closing or closed is left alone.
            if (socket != null && socket.state != Socket.State.Closing && socket.state != Socket.State.Closed)
            {
                Debug.WriteLine("Shut down socket");
                socket.Disconnect();
            }
        }

        private bool Connect(Tuple<string, string> credentials, string deviceId)
        {
            Trace.TraceInformation("Try to connect device " + deviceId);

            var connectionParameters = GetConnectionParameters(credentials, deviceId);
            // The URL is built from the configured host and the credentials go along as connection
            // parameters; the state is checked right after Connect returns, so a socket that is
            // not Open at that moment counts as a failed connection.
            socket.Connect($"wss://{host}/socket", connectionParameters);

            if (socket.state != Socket.State.Open)
            {
                Trace.TraceError("Connect not successfull.");
                return false;
            }

            Trace.TraceInformation("Connect successfull.");
            return true;
        }

        /// <summary>
        /// Item1 is taken as the username and Item2 as the password; only the password is
        /// percent-escaped, so for example a&amp;b is sent as a%26b, while the other keys are fixed
        /// client identifiers.
        /// </summary>
        private static Dictionary<string, string> GetConnectionParameters(Tuple<string, string> credentials, string deviceId)
        {
            return new Dictionary<string, string>
            {
                ["domain"] = "user",
                ["username"] = credentials.Item1,
                ["password"] = Uri.EscapeDataString(credentials.Item2),
                ["app_name"] = "summa_meetings",
                ["app_ver"] = "1.0",
                ["device_id"] = deviceId,
                ["vsn"] = "1.0.0"
            };
        }

        private void Authenticate()
        {
            Trace.TraceInformation("Authenticate()");

            Channel authChannel = socket.MakeChannel("Summa.IAM.Api.Authenticate");

            var payload = new Dictionary<string, object>
            {
                ["version"] = "1.0"
            };

            // ERROR and CLOSE handlers are attached before Join so they are in place for the whole
            // life of the channel.
            authChannel.On(Message.InBoundEvent.ERROR, (message) =>
            {
                OnErrorCallback(authChannel);
            });

            authChannel.On(Message.InBoundEvent.CLOSE, (message) =>
            {
                OnCloseCallback(authChannel);
            });

            // OK continues to the token request on this same channel, ERROR is reported as invalid
            // credentials and TIMEOUT as a timeout.
            authChannel
                .Join(payload)

                // Authentication was successfull
                .Receive(Reply.Status.OK, (reply) =>
                {
                    OnAuthenticationSucceeded(authChannel);
                })

                // Something went wrong with the login
                .Receive(Reply.Status.ERROR, (reply) =>
                {
                    OnAuthenticationFailed(Reply.Status.ERROR, authChannel, reply);
                })

                // Request timed out
                .Receive(Reply.Status.TIMEOUT, (reply) =>
                {
                    OnAuthenticationFailed(Reply.Status.TIMEOUT, authChannel, reply);
                });
        }

        private void OnAuthenticationSucceeded(Channel channel)
        {
            Trace.TraceInformation("Authenticate succeeded on channel '" + channel.topic + "'");

            // AcquireToken
            AcquireToken(channel);
        }

        private void OnAuthenticationFailed(Reply.Status replyState, Channel channel, Reply reply)
        {
            Trace.TraceInformation(string.Format("Authentication failed on channel {0} with response '{1}'", channel.topic, reply.response));
            // The channel is left before the result is reported to the callback.
            channel.Leave();

            // Any join ERROR maps to InvalidCredentials without looking at the response; the
            // default branch covers statuses that none of the handlers here route in.
            switch (replyState)
            {
                case Reply.Status.ERROR:
                    callback(CallbackResult.InvalidCredentials, null, "Invalid username or password.");
                    break;
                case Reply.Status.TIMEOUT:
                    callback(CallbackResult.Timeout, null, "Authenticate request timed out.");
                    break;
                default:
                    callback(CallbackResult.Failure, null, string.Format("Unexpected reply state: {0}", replyState));
                    break;
            }
        }

        private void AcquireToken(Channel authChannel)
        {
            Trace.TraceInformation("AcquireToken()");

            // The token request reuses the authenticated channel, so it only runs after that join
            // has replied OK.
            authChannel
                .Push("generate_external_token", null)

                .Receive(Reply.Status.OK, (reply) =>
                {
                    OnAcquireTokenSucceeded(authChannel, reply);
                })

                // Something went wrong with fetching the token
                .Receive(Reply.Status.ERROR, (reply) =>
                {
                    OnAcquireTokenFailed(Reply.Status.ERROR, authChannel, reply);
                })

                // Request timed out
                .Receive(Reply.Status.TIMEOUT, (reply) =>
                {
                    OnAcquireTokenFailed(Reply.Status.TIMEOUT, authChannel, reply);
                });
        }

        private void OnAcquireTokenFailed(Reply.Status replyState, Channel channel, Reply reply)
        {
            Trace.TraceInformation(string.Format("AcquireToken failed on channel {0} with response '{1}'", channel.topic, reply.response));
            channel.Leave();

            switch (replyState)
            {
                case Reply.Status.ERROR:
                    callback(CallbackResult.Failure, null, string.Format("Could not acquire a token: {0}", reply.response));
                    break;
                case Reply.Status.TIMEOUT:
                    callback(CallbackResult.Timeout, null, "Token request timed out.");
                    break;
                default:
                    callback(CallbackResult.Failure, null, string.Format("Unexpected reply state: {0}", replyState));
                    break;
            }
        }

        private void OnAcquireTokenSucceeded(Channel channel, Reply reply)
        {
            Trace.TraceInformation("AcquireToken succeeded on channel '" + channel.topic + "'");

            // Have to leave the authentication channel after we got the token, so that tokens are not reused
            channel.Leave();

            // A null response is reported as Failure instead of moving on to the meeting lookup.
            JObject tokenJson = (JObject)reply.response;
            if (tokenJson != null)
            {
                // GetMeetingId
                GetMeetingId(tokenJson["token"].ToString());
            }
            else
            {
                callback(CallbackResult.Failure, null, "Could not extract token from reply");
            }
        }

        private void GetMeetingId(string token)
        {
            Trace.TraceInformation("GetMeetingId()");

            // Join meeting channel
            Channel meetingChannel = socket.MakeChannel("Summa.Meeting.Api.Conference");

            var payload = new Dictionary<string, object>
            {
                ["version"] = "1.0"
            };

            meetingChannel.On(Message.InBoundEvent.ERROR, (message) =>
            {
                OnErrorCallback(meetingChannel);
            });

            meetingChannel.On(Message.InBoundEvent.CLOSE, (message) =>
            {
                OnCloseCallback(meetingChannel);
            });

            // Same three-way reply handling as authentication, except that an ERROR here is
            // reported as a plain Failure carrying the server response.
            meetingChannel.Join(payload)
                .Receive(Reply.Status.OK, (reply) =>
                {
                    OnGetMeetingIdSucceeded(token, meetingChannel, reply);
                })
                .Receive(Reply.Status.ERROR, (reply) =>
                {
                    OnGetMeetingIdFailed(Reply.Status.ERROR, meetingChannel, reply);
                })
                .Receive(Reply.Status.TIMEOUT, (reply) =>
                {
                    OnGetMeetingIdFailed(Reply.Status.TIMEOUT, meetingChannel, reply);
                });
        }

        /// <summary>
        /// Only traces; a CLOSE event on either channel reports nothing to the callback.
        /// </summary>
        private void OnCloseCallback(Channel channel)
        {
            Trace.TraceInformation("OnCloseCallback called for channel " + channel.topic);
        }

        /// <summary>
        /// Unlike CLOSE, a channel ERROR event leaves the channel and reports Failure, so it can
        /// end the chain at the authentication or meeting stage.
        /// </summary>
        private void OnErrorCallback(Channel channel)
        {
            Trace.TraceInformation("OnErrorCallback called for channel " + channel.topic);

            // Leave channel
            channel.Leave();

            // Forward error
            callback(CallbackResult.Failure, null, "Unexpected error -> leave channel");
        }

        private void OnGetMeetingIdSucceeded(string token, Channel channel, Reply reply)
        {
            Trace.TraceInformation("GetMeetingId succeeded on channel '" + channel.topic + "'");
            channel.Leave();

            JToken response = reply.response;
            // Only the first conference's code is used: a response with conference_list [{code:
            // A1}, {code: B2}] yields A1, while an empty or missing list yields null and leads to
            // Failure.
            JToken queriedObject = response.SelectToken("conference_list[0].code");
            if (queriedObject != null)
            {
                // Item1 is the token obtained earlier and Item2 the meeting code.
                callback(CallbackResult.Success, new Tuple<string, string>(token, queriedObject.ToString()), "Success");
            }
            else
            {
                callback(CallbackResult.Failure, null, string.Format("Could not extract meeting id from reply: {0}", reply.response));
            }
        }

        private void OnGetMeetingIdFailed(Reply.Status replyState, Channel channel, Reply reply)
        {
            Trace.TraceInformation(string.Format("GetMeetingId failed on channel {0} with response '{1}'", channel.topic, reply.response));
            channel.Leave();

            // Follows the same pattern as the other failure handlers: ERROR becomes Failure with
            // the server response, TIMEOUT becomes Timeout.
            switch (replyState)
            {
                case Reply.Status.ERROR:
                    callback(CallbackResult.Failure, null, string.Format("Could not get the meeting id: {0}", reply.response));
                    break;

                case Reply.Status.TIMEOUT:
                    callback(CallbackResult.Timeout, null, "Meeting id request timed out.");
                    break;

                default:
                    callback(CallbackResult.Failure, null, string.Format("Unexpected reply state: {0}", replyState));
                    break;
            }
        }
    }

}
