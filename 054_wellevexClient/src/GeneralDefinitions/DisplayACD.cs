/*
 * Builds a display-side view of one ACD by extending the base ACD structure with live figures read
 * from a client API object that all instances share. Each computed getter reads the static API on
 * every call, so API must be assigned before any of them is read, or the read throws a
 * NullReferenceException. Call figures add together the web callback, inbound call and callback
 * conversation types, while fax, e-mail and web chat each use a single type. Rates are scaled by
 * 3600 and rounded to whole numbers. Constructors copy an existing ACD through Update and may
 * override its mail and fax configurations.
 */
using System;
using System.Linq;


using VellaTo;
using VellaTo.GeneralDefinitions;

using VellaTo.GeneralEnums;

namespace wellevex.Client.GeneralDefinitions
{
    /// <summary>
    /// This class is serializable.
    /// </summary>
    /// <summary>State of an ACD or campaign as the admin API sets it from its skill.</summary>
    public enum ACDStatus { Inactive, Active, Supervisor }

    /// <summary>
    /// Adds open state, holiday handling and per-channel statistics to the ACD data, looked up by
    /// this ACD's Skill or ID.
    /// </summary>
    [Serializable]
    public class DisplayACD : VellaTo.GeneralDefinitions.Struct_ACD
    {
        #region Properties

        /// <summary>
        /// This property is null by default. It needs to be populated with valid API object
        /// and will be used in computing of some dynamic properties of this structure.
        /// </summary>
        public static ClientAPI API = null;

        /// <summary>
        /// Indicates whether there is currently a holiday.
        /// </summary>
        public bool Holiday { get; set; }

        /// <summary>State and enabled flag the admin API takes from the ACD's skill (MSG_Skills).</summary>
        public ACDStatus Status { get; set; }
        public bool Enabled { get; set; }

        /// <summary>
        /// Returns the number of logged-in agents qualified for this skill
        /// </summary>
        public int LoggedinAgents
        {
            get
            {
                // Counts agents that are logged in and have any ACD skill qualification for this
                // ACD's ID, with int.MaxValue passed as the qualification bound.
                return API.Agents.Where(Agent =>
                    Agent.Login
                    && Agent.HasAnyAcdSkillQualification(this.ID, int.MaxValue))
                    .Count();
            }
        }

        /// <summary>
        /// Indicates whether the ACD's Calendar marks this ACD open.
        /// </summary>
        public override bool CalendarOpen
        {
            get
            {
                // The getter ignores any value stored through the setter and derives openness from
                // the business hours only, so an ACD with no Business_Hours is never
                // calendar-open.
                return this.Business_Hours != null && this.Business_Hours.HasActiveAppointment;
            }
            set
            {
                // The assigned value is kept in the base class, but this getter never returns it.
                base.CalendarOpen = value;
            }
        }

        /// <summary>
        /// Indicates whether this ACD is open due to business hours being in appliance and commands.
        /// </summary>
        public bool Open
        {
            get
            {
                // All three conditions must hold: calendar-open, manually opened and not a
                // holiday. For example, CalendarOpen and ManualOpen both true with Holiday true
                // gives false.
                return this.CalendarOpen && this.ManualOpen && !Holiday;
            }
        }

        public int TotalCalls
        {
            get
            {
                // Received counts for the three call-like types on this Skill are added together,
                // and fax, e-mail and chat are not included.
                return API.RealtimeConversationStatistics.Received(ConversationType.WebCallBack, this.Skill)
                    + API.RealtimeConversationStatistics.Received(ConversationType.InboundCall, this.Skill)
                    + API.RealtimeConversationStatistics.Received(ConversationType.CallBack, this.Skill);
            }
        }

        public int CallsPerHour
        {
            get
            {
                // The three received rates are summed before scaling, and Convert.ToInt32 rounds
                // to the nearest integer with ties going to even. For example, a summed rate of
                // 0.01 gives 36.
                return Convert.ToInt32((API.RealtimeConversationStatistics.ReceivedRate(ConversationType.WebCallBack, this.Skill)
                    + API.RealtimeConversationStatistics.ReceivedRate(ConversationType.InboundCall, this.Skill)
                    + API.RealtimeConversationStatistics.ReceivedRate(ConversationType.CallBack, this.Skill)) * 3600);
            }
        }

        public int CallAbandonedRate
        {
            get
            {
                // Works like CallsPerHour but with abandoned rates: the three call types are
                // summed, multiplied by 3600 and rounded.
                return Convert.ToInt32((API.RealtimeConversationStatistics.AbandonedRate(ConversationType.WebCallBack, this.Skill)
                    + API.RealtimeConversationStatistics.AbandonedRate(ConversationType.InboundCall, this.Skill)
                    + API.RealtimeConversationStatistics.AbandonedRate(ConversationType.CallBack, this.Skill)) * 3600);
            }
        }

        public int CallConnectRate
        {
            get
            {
                // Works like CallsPerHour but with connected rates; for example, rates of 0.002,
                // 0.003 and 0 give 18.
                return Convert.ToInt32((API.RealtimeConversationStatistics.ConnectedRate(ConversationType.WebCallBack, this.Skill)
                    + API.RealtimeConversationStatistics.ConnectedRate(ConversationType.InboundCall, this.Skill)
                    + API.RealtimeConversationStatistics.ConnectedRate(ConversationType.CallBack, this.Skill)) * 3600);
            }
        }

        public TimeSpan CallAVGWait
        {
            get
            {
                // The per-type average waits are averaged over the types that have any; a type
                // with none gives zero and is left out. For example, waits of 10 s, 20 s and 0 s
                // give 15 s.
                return AverageOverTypes(API.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.WebCallBack, this.Skill),
                    API.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.InboundCall, this.Skill),
                    API.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.CallBack, this.Skill));
            }
        }

        public TimeSpan CallAVGHandling
        {
            get
            {
                // Same averaging as CallAVGWait, but over the Connected state, so a call type with
                // no handled conversations does not pull the mean down.
                return AverageOverTypes(API.RealtimeConversationStatistics.AverageDuration(ConversationState.Connected, ConversationType.WebCallBack, this.Skill),
                    API.RealtimeConversationStatistics.AverageDuration(ConversationState.Connected, ConversationType.InboundCall, this.Skill),
                    API.RealtimeConversationStatistics.AverageDuration(ConversationState.Connected, ConversationType.CallBack, this.Skill));
            }
        }

        /// <summary>Mean of the given per-type averages that are above zero; zero if none is.</summary>
        internal static TimeSpan AverageOverTypes(params TimeSpan[] averages)
        {
            // Any average of zero or below counts as a type with no data and is dropped before
            // averaging.
            var present = averages.Where(average => average > TimeSpan.Zero).ToList();
            // The mean is taken over Ticks as a double and truncated back to long. With no
            // positive input, including an empty params array, the result is TimeSpan.Zero.
            return present.Count > 0 ? new TimeSpan((long)present.Average(average => average.Ticks)) : TimeSpan.Zero;
        }

        public int TotalFaxes
        {
            get
            {
                return API.RealtimeConversationStatistics.Received(ConversationType.InboundFax, this.Skill);
            }
        }

        public int FaxesPerHour
        {
            get
            {
                // Fax uses a single conversation type, so no summing is needed; the rate is only
                // scaled by 3600 and rounded.
                return Convert.ToInt32(API.RealtimeConversationStatistics.ReceivedRate(ConversationType.InboundFax, this.Skill) * 3600);
            }
        }

        public int FaxAbandonedRate
        {
            get
            {
                return Convert.ToInt32(API.RealtimeConversationStatistics.AbandonedRate(ConversationType.InboundFax, this.Skill) * 3600);
            }
        }

        public int FaxConnectRate
        {
            get
            {
                return Convert.ToInt32(API.RealtimeConversationStatistics.ConnectedRate(ConversationType.InboundFax, this.Skill) * 3600);
            }
        }

        public TimeSpan FaxAVGWait
        {
            get
            {
                // Unlike the call averages, this value is returned as the API gives it, with no
                // zero filtering.
                return API.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.InboundFax, this.Skill);
            }
        }

        public TimeSpan FaxAVGHandling
        {
            get
            {
                return API.RealtimeConversationStatistics.AverageDuration(ConversationState.Connected, ConversationType.InboundFax, this.Skill);
            }
        }

        public int TotalEMails
        {
            get
            {
                return API.RealtimeConversationStatistics.Received(ConversationType.InboundEMail, this.Skill);
            }
        }

        public int EMailsPerHour
        {
            get
            {
                // E-mail figures follow the same pattern as fax: one type, with rates scaled by
                // 3600 and rounded to an int.
                return Convert.ToInt32(API.RealtimeConversationStatistics.ReceivedRate(ConversationType.InboundEMail, this.Skill) * 3600);
            }
        }

        public int EMailAbandonedRate
        {
            get
            {
                return Convert.ToInt32(API.RealtimeConversationStatistics.AbandonedRate(ConversationType.InboundEMail, this.Skill) * 3600);
            }
        }

        public int EMailConnectRate
        {
            get
            {
                return Convert.ToInt32(API.RealtimeConversationStatistics.ConnectedRate(ConversationType.InboundEMail, this.Skill) * 3600);
            }
        }

        public TimeSpan EMailAVGWait
        {
            get
            {
                // The wait and handling averages for e-mail come straight from the API for the
                // InboundEMail type.
                return API.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.InboundEMail, this.Skill);
            }
        }

        public TimeSpan EMailAVGHandling
        {
            get
            {
                return API.RealtimeConversationStatistics.AverageDuration(ConversationState.Connected, ConversationType.InboundEMail, this.Skill);
            }
        }

        public int TotalWebChats
        {
            get
            {
                return API.RealtimeConversationStatistics.Received(ConversationType.WebChat, this.Skill);
            }
        }

        public int WebChatsPerHour
        {
            get
            {
                // Web chat rates are scaled by 3600 and rounded in the same way as the fax and
                // e-mail rates.
                return Convert.ToInt32(API.RealtimeConversationStatistics.ReceivedRate(ConversationType.WebChat, this.Skill) * 3600);
            }
        }

        public int WebChatAbandonedRate
        {
            get
            {
                return Convert.ToInt32(API.RealtimeConversationStatistics.AbandonedRate(ConversationType.WebChat, this.Skill) * 3600);
            }
        }

        public int WebChatConnectRate
        {
            get
            {
                return Convert.ToInt32(API.RealtimeConversationStatistics.ConnectedRate(ConversationType.WebChat, this.Skill) * 3600);
            }
        }

        public TimeSpan WebChatAVGWait
        {
            get
            {
                // The WebChat type is read directly, with the Waiting state for wait time and the
                // Connected state for handling time.
                return API.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.WebChat, this.Skill);
            }
        }

        public TimeSpan WebChatAVGHandling
        {
            get
            {
                return API.RealtimeConversationStatistics.AverageDuration(ConversationState.Connected, ConversationType.WebChat, this.Skill);
            }
        }

        public int CurrentCalls
        {
            get
            {
                // Counts the conversations currently known to the API whose skill ID equals this
                // ACD's ID and whose type is one of the three call types. Conversations are
                // matched by ID here, while the statistics use this.Skill.
                return Convert.ToInt32(API.Conversations.Where(C => C.Skill.ID == this.ID
                    && (C.ConversationType == ConversationType.InboundCall
                    || C.ConversationType == ConversationType.CallBack
                    || C.ConversationType == ConversationType.WebCallBack)).Count());
            }
        }

        public int CurrentFaxes
        {
            get
            {
                // Counts current conversations of this ACD with the InboundFax type only.
                return Convert.ToInt32(API.Conversations.Where(C => C.Skill.ID == this.ID
                    && C.ConversationType == ConversationType.InboundFax).Count());
            }
        }

        public int CurrentEMails
        {
            get
            {
                // Counts current conversations of this ACD with the InboundEMail type only.
                return Convert.ToInt32(API.Conversations.Where(C => C.Skill.ID == this.ID
                    && C.ConversationType == ConversationType.InboundEMail).Count());
            }
        }

        public int CurrentWebChats
        {
            get
            {
                // Counts current conversations of this ACD with the WebChat type only.
                return Convert.ToInt32(API.Conversations.Where(C => C.Skill.ID == this.ID
                    && C.ConversationType == ConversationType.WebChat).Count());
            }
        }
        #endregion

        /// <summary>
        /// Class for managing the sensorial data of an ACD.
        /// </summary>
        public DisplayACD() : base() { }

        /// <summary>
        /// Class for managing the sensorial data of an ACD.
        /// </summary>
        /// <param name="acd"></param>
        public DisplayACD(Struct_ACD acd)
        {
            // Update fills this instance from the given ACD, which includes its mail and fax
            // configurations.
            this.Update(acd);
        }

        /// <summary>
        /// Class for managing the sensorial data of an ACD.
        /// </summary>
        /// <param name="acd"></param>
        /// <param name="emailConfiguration"></param>
        /// <param name="faxConfiguration"></param>
        public DisplayACD(Struct_ACD acd, MailConfiguration emailConfiguration, MailConfiguration faxConfiguration)
        {
            // Update must run first, so the configuration arguments below can replace what it
            // copied.
            this.Update(acd);
            // A null e-mail configuration keeps the one Update copied, so callers can override
            // only one of the two configurations.
            if (emailConfiguration != null)
                this.EMail_Configuration = emailConfiguration;

            // The fax configuration follows the same rule: it is replaced only when a non-null
            // value is passed.
            if (faxConfiguration != null)
                this.Fax_Configuration = faxConfiguration;
        }
    }
}
