/*
 * Holds the data sets one wallboard shows (agents, conversations, ACDs, campaigns, alarms, skills,
 * languages and their qualifications) and exposes them by name through Symbols. The constructor
 * creates empty collections, the two statistics objects and the lists of selectable conversation
 * types and states. Init then stores the statistics configuration, hands the current Skills,
 * Languages and Agents lists to the statistics objects and rebuilds the histogram Bins. Fill those
 * lists before calling Init so the statistics objects receive them.
 */
#region Usings

using System;
using System.Collections.Generic;
using System.Linq;
using wellevex.Client.GeneralDefinitions;
using VellaTo;
using VellaTo.AlarmSystem;
using VellaTo.GeneralDefinitions;

#endregion

namespace wellevex.Client
{
    public class FilteredWallboardData
    {
        #region Public Fields

        public List<Struct_Skill> Skills;
        public List<Struct_Language> Languages;

        List<Struct_Language> _Languages = new List<Struct_Language>();

        #endregion

        #region Public Methods

        /// <summary>
        /// Can be called again when the configuration changes; a null argument is replaced by a
        /// default-constructed configuration, which is stored and passed on as well.
        /// </summary>
        public void Init(Struct_StatisticsConfiguration StatisticsConfiguration)
        {
            if (StatisticsConfiguration == null)
            {
                StatisticsConfiguration = new Struct_StatisticsConfiguration();
            }

            this.StatisticsConfiguration = StatisticsConfiguration;

            // The null-conditional calls skip a statistics object that has been set to null
            // through its public setter.
            RealtimeConversationStatistics?.Init(Skills, Languages, StatisticsConfiguration);
            RealtimeAgentStatistics?.Init(Agents, Skills, Languages, StatisticsConfiguration);

            // Clearing first keeps repeated Init calls from appending a second set of bins.
            Bins.Clear();
            int l = 0;
            int c = 0;
            // Each configured bound closes one bin that starts at the previous bound, with the
            // first starting at 0. For bounds {10, 30, 60} the loop adds Bin(0, 0, 10), Bin(1, 10,
            // 30) and Bin(2, 30, 60), and the line after it adds Bin(3, 60, int.MaxValue).
            foreach (int u in StatisticsConfiguration?.HistogramBins)
            {
                Bins.Add(new Bin(c, l, u));
                l = u;
                c++;
            }

            //Add the last bin - which is the "no answer" or "abandoned bin"
            Bins.Add(new Bin(c, l, int.MaxValue));
        }

        #endregion

        #region Public Constructors

        /// <summary>
        /// Every list starts empty rather than null, so Symbols and the filtered views can be read
        /// before any data arrives.
        /// </summary>
        public FilteredWallboardData()
        {
            #region Initialize Data

            Agents = new List<DisplayAgent>();
            Conversations = new List<Struct_Conversation>();
            ACDs = new List<DisplayACD>();
            Campaigns = new List<DisplayCampaign>();
            TimeStamps = new List<TimeStamp>();
            ConversationStates = new List<VellaTo.GeneralEnums.ConversationState>();
            ConversationTypes = new List<ConversationType>();
            Bins = new List<Bin>();
            SkillQualifications = new List<Struct_SkillQualification>();
            LanguageQualifications = new List<Struct_LanguageQualification>();
            Alarms = new List<Struct_Alarm>();
            Skills = new List<Struct_Skill>();
            Languages = new List<Struct_Language>();

            RealtimeAgentStatistics = new RealtimeAgentStatistics();
            RealtimeConversationStatistics = new RealtimeConversationStatistics();

            #endregion

            try
            {
                // Adds every ConversationType except Undefined, in the enum's declared order.
                foreach (ConversationType t in Enum.GetValues(typeof(ConversationType)))
                {
                    if (t != ConversationType.Undefined)
                    {
                        ConversationTypes.Add(t);
                    }
                }

                // Adds every ConversationState except Initialized, in the enum's declared order.
                foreach (VellaTo.GeneralEnums.ConversationState s in Enum.GetValues(typeof(VellaTo.GeneralEnums.ConversationState)))
                {
                    if (s != VellaTo.GeneralEnums.ConversationState.Initialized)
                    {
                        ConversationStates.Add(s);
                    }
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Assigned a List in the constructor but typed as IEnumerable, so any sequence can be set.
        /// </summary>
        public IEnumerable<Struct_LanguageQualification> LanguageQualifications { get; set; }

        #endregion

        #region Public Properties

        public List<DisplayAgent> Agents { get; set; }

        public List<Struct_Conversation> Conversations { get; set; }

        public List<DisplayACD> ACDs { get; set; }

        public List<DisplayCampaign> Campaigns { get; set; }

        public List<TimeStamp> TimeStamps { get; set; }

        public List<VellaTo.GeneralEnums.ConversationState> ConversationStates { get; set; }

        public List<ConversationType> ConversationTypes { get; set; }

        public List<Bin> Bins { get; set; }

        public IEnumerable<Struct_SkillQualification> SkillQualifications { get; set; }

        public List<Struct_Alarm> Alarms { get; set; }

        public Struct_WallboardDisplayConfiguration Configuration { get; set; }

        public RealtimeConversationStatistics RealtimeConversationStatistics { get; set; }

        public RealtimeAgentStatistics RealtimeAgentStatistics { get; set; }

        public Struct_StatisticsConfiguration StatisticsConfiguration { get; set; }

        /// <summary>
        /// Returns the largest of three counts. For example, with 5 action entries, 8 agent
        /// conversation entries and 3 conversation statistics entries it returns 8. Both statistics
        /// objects must be non-null when this is read.
        /// </summary>
        public int containedTimeElements =>
            Math.Max(
                Math.Max(RealtimeAgentStatistics.ActionData.Count(), RealtimeAgentStatistics.ConversationData.Count()),
                RealtimeConversationStatistics.Count());

        /// <summary>
        /// Each filtered view is built from a lambda that reads the Conversations property when it
        /// is invoked. A view therefore uses whatever list Conversations holds at that moment, not
        /// the list it held when the view was created.
        /// </summary>
        public IEnumerable<Struct_Conversation> PhoneCalls =>
            new EnumerableDelegate<Struct_Conversation>(() => Conversations.Where(c => c.IsCall));

        public IEnumerable<Struct_Conversation> InboundCalls => new EnumerableDelegate<Struct_Conversation>(() =>
            Conversations.Where(c => c.IsInboundCall));

        public IEnumerable<Struct_Conversation> OutboundCalls => new EnumerableDelegate<Struct_Conversation>(() =>
            Conversations.Where(c => c.IsOutboundCall));

        public IEnumerable<Struct_Conversation> EMails =>
            new EnumerableDelegate<Struct_Conversation>(() => Conversations.Where(c => c.IsEmail));

        public IEnumerable<Struct_Conversation> Faxes =>
            new EnumerableDelegate<Struct_Conversation>(() => Conversations.Where(c => c.IsFax));

        public IEnumerable<Struct_Conversation> InboundEMails => new EnumerableDelegate<Struct_Conversation>(() =>
            Conversations.Where(c => c.IsInboundEmail));

        public IEnumerable<Struct_Conversation> InboundFaxes => new EnumerableDelegate<Struct_Conversation>(() =>
            Conversations.Where(c => c.IsInboundFax));

        public IEnumerable<Struct_Conversation> OutboundEMails => new EnumerableDelegate<Struct_Conversation>(() =>
            Conversations.Where(c => c.IsOutboundEmail));

        public IEnumerable<Struct_Conversation> OutboundFaxes => new EnumerableDelegate<Struct_Conversation>(() =>
            Conversations.Where(c => c.IsOutboundFax));

        public IEnumerable<Struct_Conversation> WebChats =>
            new EnumerableDelegate<Struct_Conversation>(() => Conversations.Where(c => c.IsWebChat));

        /// <summary>
        /// Builds a new case-insensitive dictionary on every read, so "agents" and "Agents" find
        /// the same entry. "Contacts" and "Conversations" map to the same list. Each value is the
        /// object a property held at the time of the read, so a later reassignment of that property
        /// is not seen through a dictionary already returned. Dictionary.Add throws
        /// ArgumentException on a repeated key, so any new entry needs a name not already used
        /// here.
        /// </summary>
        public Dictionary<string, object> Symbols
        {
            get
            {
                Dictionary<string, object> r = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
                r.Add("Contacts", Conversations);
                r.Add("Conversations", Conversations);
                r.Add("PhoneCalls", PhoneCalls);
                r.Add("InboundCalls", InboundCalls);
                r.Add("OutboundCalls", OutboundCalls);
                r.Add("EMails", EMails);
                r.Add("InboundEMails", InboundEMails);
                r.Add("OutboundEMails", OutboundEMails);
                r.Add("Faxes", Faxes);
                r.Add("InboundFaxes", InboundFaxes);
                r.Add("OutboundFaxes", OutboundFaxes);
                r.Add("WebChats", WebChats);
                r.Add("Agents", Agents);
                r.Add("Skills", Skills);
                r.Add("SkillQualifications", SkillQualifications);
                r.Add("Languages", Languages);
                r.Add("LanguageQualifications", LanguageQualifications);
                r.Add("ACDs", ACDs);
                r.Add("Campaigns", Campaigns);
                r.Add("Alarms", Alarms);
                r.Add("TimeStamps", TimeStamps);
                r.Add("Configuration", Configuration);
                r.Add("ConversationStatistics", RealtimeConversationStatistics);
                r.Add("ConversationStates", ConversationStates);
                r.Add("ConversationTypes", ConversationTypes);
                r.Add("AgentStatistics", RealtimeAgentStatistics);
                r.Add("Bins", Bins);

                return r;
            }
        }

        #endregion
    }
}
