/*
 * Wraps a campaign record for display and adds live figures read through a static client API:
 * logged-in agents qualified for the campaign, current calls per dialer type, and finalized-call
 * totals, rates and average durations summed or averaged over the broadcast, predictive and
 * preview conversation types. Open combines the business-hours calendar, the manual open flag and
 * a holiday flag. CacheSize and ExternalCampaignName hide the base members and adjust what they
 * return. API must be assigned before any of the live figures are read, because their getters go
 * through it.
 */
using System;
using VellaTo.GeneralDefinitions;
using VellaTo;
using System.Linq;

namespace wellevex.Client.GeneralDefinitions
{
    [Serializable]
    public class DisplayCampaign : Struct_Campaign
    {
        /// <summary>
        /// Shared by every DisplayCampaign instance, so all campaigns read agents, conversations
        /// and statistics from the same client.
        /// </summary>
        public static ClientAPI API;

        public DisplayCampaign() { }

        /// <summary>
        /// Takes its values from the given campaign through the base Update method rather than by
        /// wrapping the object.
        /// </summary>
        public DisplayCampaign(Struct_Campaign Campaign)
        {
            base.Update(Campaign);
        }
        public bool CalendarOpen
        {
            get
            {
                // A campaign without business hours counts as closed, which also makes Open false.
                if (this.Business_Hours == null)
                    return false;

                return this.Business_Hours.HasActiveAppointment;
            }
        }

        /// <summary>
        /// Set from outside this class; true forces Open to false whatever the calendar and manual
        /// flag say.
        /// </summary>
        public bool Holiday { get; set; }

        /// <summary>State and enabled flag the admin API takes from the campaign's skill (MSG_Skills).</summary>
        public ACDStatus Status { get; set; }
        public bool Enabled { get; set; }

        /// <summary>
        /// Counts agents that are logged in and hold a predictive or a preview call qualification
        /// for this campaign's ID; an agent with both is counted once.
        /// </summary>
        public int LoggedinAgents
        {
            get
            {
                return API.Agents.Where(Agent => Agent.Login && (Agent.HasSkillQualification(this.ID, VellaTo.GeneralEnums.SkillQualificationType.PredictiveCall, int.MaxValue) || Agent.HasSkillQualification(this.ID, VellaTo.GeneralEnums.SkillQualificationType.PreviewCall, int.MaxValue))).Count();
            }
        }

        public bool Open
        {
            get
            {
                // All three conditions must hold: calendar open, ManualOpen set and no holiday.
                return this.CalendarOpen && this.ManualOpen && !this.Holiday;
            }
        }

        public int CachedNewContacts { get; set; }
        public int CachedRedialContacts { get; set; }

        /// <summary>
        /// Declared with new, so code holding the object as a Struct_Campaign reads the base value
        /// unchanged.
        /// </summary>
        public new string ExternalCampaignName
        {
            get
            {
                // With no contact datasource the name reads as empty even when one is stored; the
                // setter always stores the value.
                if (this.ContactDatasourceType == VellaTo.GeneralEnums.ContactDatasourceType.None)
                    return string.Empty;

                return base.ExternalCampaignName;
            }

            set
            {
                base.ExternalCampaignName = value;
            }
        }

        /// <summary>
        /// When not absolute, the stored size is per logged-in agent: 2.5 with 4 agents gives 10,
        /// and with no agents gives 0. Hidden with new, like ExternalCampaignName.
        /// </summary>
        public new float CacheSize
        {
            get
            {
                if (this.CacheSizeIsAbsoluteValue)
                    return base.CacheSize;
                else
                    return base.CacheSize * this.LoggedinAgents;
            }
            set
            {
                base.CacheSize = value;
            }
        }

        public int TotalCalls
        {
            get
            {
                // Sums finalized conversations of the three dialer types for this campaign's
                // skill.
                return API.RealtimeConversationStatistics.Count(VellaTo.GeneralEnums.ConversationState.Finalized, ConversationType.PredictiveBroadcast, this.Skill) + API.RealtimeConversationStatistics.Count(VellaTo.GeneralEnums.ConversationState.Finalized, ConversationType.PredictiveDialer, this.Skill) + API.RealtimeConversationStatistics.Count(VellaTo.GeneralEnums.ConversationState.Finalized, ConversationType.PreviewDialer, this.Skill);
            }
        }

        public int CallsPerHour
        {
            get
            {
                // Sums the three finalized rates and multiplies by 3600, so a combined 0.01 gives
                // 36. Convert.ToInt32 rounds to the nearest integer, halves to even.
                return Convert.ToInt32((API.RealtimeConversationStatistics.Rate(VellaTo.GeneralEnums.ConversationState.Finalized, ConversationType.PredictiveBroadcast, this.Skill) + API.RealtimeConversationStatistics.Rate(VellaTo.GeneralEnums.ConversationState.Finalized, ConversationType.PredictiveDialer, this.Skill) + API.RealtimeConversationStatistics.Rate(VellaTo.GeneralEnums.ConversationState.Finalized, ConversationType.PreviewDialer, this.Skill)) * 3600);
            }
        }
        public int CallAbandonedRate
        {
            get
            {
                // Same 3600 scaling and rounding as CallsPerHour, applied to the abandoned rates.
                return Convert.ToInt32((API.RealtimeConversationStatistics.AbandonedRate(ConversationType.PredictiveBroadcast, this.Skill) + API.RealtimeConversationStatistics.AbandonedRate(ConversationType.PredictiveDialer, this.Skill) + API.RealtimeConversationStatistics.AbandonedRate(ConversationType.PreviewDialer, this.Skill)) * 3600);
            }
        }
        public int CallConnectRate
        {
            get
            {
                // Same 3600 scaling and rounding, applied to the connected rates.
                return Convert.ToInt32((API.RealtimeConversationStatistics.ConnectedRate(ConversationType.PredictiveBroadcast, this.Skill) + API.RealtimeConversationStatistics.ConnectedRate(ConversationType.PredictiveDialer, this.Skill) + API.RealtimeConversationStatistics.ConnectedRate(ConversationType.PreviewDialer, this.Skill)) * 3600);
            }
        }

        public TimeSpan CallAVGWait
        {
            get
            {
                // The mean of the three per-type averages that are above zero, as for an ACD. Two
                // types averaging 10 s each and one averaging 0 give 10 s.
                return DisplayACD.AverageOverTypes(API.RealtimeConversationStatistics.AverageDuration(VellaTo.GeneralEnums.ConversationState.Waiting, ConversationType.PredictiveBroadcast, this.Skill), API.RealtimeConversationStatistics.AverageDuration(VellaTo.GeneralEnums.ConversationState.Waiting, ConversationType.PredictiveDialer, this.Skill), API.RealtimeConversationStatistics.AverageDuration(VellaTo.GeneralEnums.ConversationState.Waiting, ConversationType.PreviewDialer, this.Skill));
            }
        }

        public TimeSpan CallAVGHandling
        {
            get
            {
                // Averages the connected durations the same way CallAVGWait averages waiting ones,
                // ignoring types whose average is zero.
                return DisplayACD.AverageOverTypes(API.RealtimeConversationStatistics.AverageDuration(VellaTo.GeneralEnums.ConversationState.Connected, ConversationType.PredictiveBroadcast, this.Skill), API.RealtimeConversationStatistics.AverageDuration(VellaTo.GeneralEnums.ConversationState.Connected, ConversationType.PredictiveDialer, this.Skill), API.RealtimeConversationStatistics.AverageDuration(VellaTo.GeneralEnums.ConversationState.Connected, ConversationType.PreviewDialer, this.Skill));
            }
        }

        public int CurrentBroadcastCalls
        {
            get
            {
                // Matches live conversations by their skill's ID against this campaign's ID, while
                // the statistics above are queried by Skill.
                return Convert.ToInt32(API.Conversations.Where(C => C.Skill.ID == this.ID && C.ConversationType == ConversationType.PredictiveBroadcast).Count());
            }
        }

        public int CurrentPredictiveCalls
        {
            get
            {
                // Same match as CurrentBroadcastCalls, for predictive dialer conversations.
                return Convert.ToInt32(API.Conversations.Where(C => C.Skill.ID == this.ID && C.ConversationType == ConversationType.PredictiveDialer).Count());
            }
        }

        public int CurrentPreviewCalls
        {
            get
            {
                // Same match again, for preview dialer conversations.
                return Convert.ToInt32(API.Conversations.Where(C => C.Skill.ID == this.ID && C.ConversationType == ConversationType.PreviewDialer).Count());
            }
        }
    }
}
