using System;
using System.Linq;
using System.Reflection;
using System.Collections.Generic;

using wellevex.Tracing;
using wellevex.Versioning;

using VellaTo;

using VellaTo.GeneralDefinitions;

using VellaTo.GeneralEnums;
using VellaTo.SwyxWareRelated;

namespace wellevex.Client.GeneralDefinitions
{
    /// <summary>
    /// This class is serializable.
    /// </summary>
    [Serializable]
    public class DisplayAgent : VellaTo.GeneralDefinitions.Struct_Agent, VellaTo.GeneralDefinitions.IFilterable
    {
        /// <summary>
        /// Shared by every instance and never set here; every statistics and membership getter
        /// dereferences it, so it must be assigned before any of them is read.
        /// </summary>
        public static ClientAPI API = null;

        private Trace trace { get; set; }

        /// <summary>
        /// Returns how long an agent has been idle. This value is maintained by the Server trail
        /// and transmitted as a part of the agent definition to each client.
        /// The space of time is only measured while the agent is NOT on any phone Call
        /// (regardless of channel / state), even if the phone call state is WRAPUP. 
        /// During any phone call the idle time will be 0. Despite the name of this value (points to some
        /// confusion) it is NOT the time that has passed since a user has notified the CTI, that (s)he has been
        /// available or ready to accept a phone call. Neither is it influenced by the agent state. Thus also
        /// the time an agent spends on CTI notification of availability but not yet picking up phone call(s)
        /// is measured as 'not idle'.
        /// As long as an agent is logged in (see <see cref="IdleDUration"/> and Login being not null) the system keeps
        /// timelog entries for that agent. For the activity 'Idle' the duration count is updated only
        /// when one of the following events is triggered:
        /// 1) the idle duration amount is queried (getProperty) through the API.
        /// 2) the agent is dequeued from the idle queue in order to place a call (whether successful or not)
        /// 3) any phone call is released
        /// 4) after the (global) sampling rate has passed (Default: 30 seconds)
        /// 5) an agent is directly phoned by CTI application
        /// </summary>
        public TimeSpan IdleDUration
        {
            get
            {
                // Only the idle figure guards a missing statistics source and yields a zero
                // TimeSpan; the wrap-up and activity getters below dereference
                // RealtimeAgentStatistics directly.
                if (API.RealtimeAgentStatistics is null)
                    return new TimeSpan();

                return API.RealtimeAgentStatistics.IdleDuration(this);
            }
        }

        /// <summary>
        /// Returns how long an agent has spent wrapping up phone calls since he has either logged in or the
        /// last period has been finished. This value is maintained by the Server Trail and is updated whenever a phone
        /// call has been accepted and the agent records the call as wrapped up (or the call has been forcibly released), or
        /// when a period has been closed.
        /// The WrapupDuration indicates how long after finished conversations agents are busy with caused work (like
        /// documentation). The time counter is reset for each new start of operations for a period of time. Thus once
        /// the counter reaches the maximum value for this property it stays at that maximum value until it is subsequently reset.
        /// </summary>
        public TimeSpan WrapupDuration
        {
            get
            {
                return API.RealtimeAgentStatistics.WrapupDuration(this);
            }
        }

        /// <summary>
        /// Returns how often an agent has recorded wrapup since he has either logged in or the
        /// last period has been finished. This value is maintained by the Server Trail and is updated whenever a phone
        /// call has been accepted and the agent records the call as wrapped up (or the call has been forcibly released), or
        /// when a period has been closed.
        /// For further details of period transactions refer to the general Concept document. Please see this document for
        /// general information on periods, their durations and how they cut at the instant an agent logs in or logs out.
        /// </summary>
        public int WrapupCount
        {
            get
            {
                return API.RealtimeAgentStatistics.Wrapup(this);
            }
        }

        /// <summary>
        /// Returns how long an agent has been in the state WiP (Work in Progress) within the current period (since login or since the last cut).
        /// </summary>
        public TimeSpan ActivityDuration
        {
            get
            {
                return API.RealtimeAgentStatistics.ActivityDuration(this);
            }
        }

        /// <summary>
        /// Returns whether an agent had switched to Activity state during this period (since login or since the last cut).
        /// </summary>
        public int ActivityCount
        {
            get
            {
                return API.RealtimeAgentStatistics.Activity(this);
            }
        }

        public DisplayAgent() : base()
        {
            // The version passed to the trace comes from Assembly.GetCallingAssembly(), so it
            // reflects whichever assembly constructed the agent, not necessarily this one.
            this.trace = new Trace(TraceFacilities.AgentTraceFacility, TraceSwitches.AgentTraceSwitch,
                AssemblyChecker.GetAssemblyVersion(Assembly.GetCallingAssembly()));
        }

        /// <summary>
        /// Creates a display agent holding a copy of the given agent's data, if an agent is given.
        /// </summary>
        /// <param name="agent"></param>
        public DisplayAgent(Struct_Agent agent)
        {
            this.trace = new Trace(TraceFacilities.AgentTraceFacility, TraceSwitches.AgentTraceSwitch,
                AssemblyChecker.GetAssemblyVersion(Assembly.GetCallingAssembly()));

            // A null agent leaves the instance with default field values rather than failing.
            if (agent != null)
            {
                Copy(agent);
            }
        }

        /// <summary>
        /// The agent's channel state
        /// </summary>
        public ChannelState PhoneCallState
        {
            // The phone state is taken from the effective line state; fax, e-mail and chat states
            // are instead derived from the most active channel of their type.
            get { return this.EffectiveLineState; }
        }

        /// <summary>
        /// The most active fax channel's state
        /// </summary>
        public ChannelState FaxState
        {
            get
            {
                // With no channel of this type the agent is reported as Idle, so "no fax channel"
                // and "idle fax channel" look the same to callers.
                var channel = this.Channels.getMostActiveChannel(ChannelType.Fax);
                if (channel != null)
                    return channel.State;

                return ChannelState.Inactive;
            }
        }

        /// <summary>
        /// The most active E-Mail channel's state
        /// </summary>
        public ChannelState EMailState
        {
            get
            {
                var channel = this.Channels.getMostActiveChannel(ChannelType.EMail);
                if (channel != null)
                    return channel.State;

                return ChannelState.Inactive;
            }
        }

        public ChannelState WebChatState
        {
            get
            {
                var channel = this.Channels.getMostActiveChannel(ChannelType.WebChat);
                if (channel != null)
                    return channel.State;

                return ChannelState.Inactive;
            }
        }

        /// <summary>
        /// Get membership in skill groups.
        /// </summary>
        public string SkillGroupMembership
        {
            get
            {
                // Without loaded skill groups the result is an empty string, even if the agent
                // lists group IDs.
                if ((API.SkillGroups != null) && (API.SkillGroups.Count > 0))
                {
                    string membership = String.Empty;

                    // SkillGroups is a comma-separated ID list; each ID is resolved against the
                    // API dictionary and only groups the agent is a member of contribute their
                    // name. For IDs "3,7" with both matching and names A and B the loop builds
                    // "A,B,".
                    foreach (string skillGroupId in this.SkillGroups.Split(new char[] { ',' }))
                    {
                        if (this.isMemberOf(API.SkillGroups.TryGetValue(skillGroupId)))
                            membership += API.SkillGroups.TryGetValue(skillGroupId).Name + ",";
                    }

                    // Drops the trailing comma added after the last name; an empty result is left
                    // as it is.
                    if (membership.Length > 0)
                        membership = membership.Substring(0, membership.Length - 1);

                    return membership;
                }
                else
                {
                    return String.Empty;
                }
            }
        }

        /// <summary>
        /// Get membership in language groups.
        /// </summary>
        public string LanguageGroupMembership
        {
            get
            {
                if ((API.LanguageGroups != null) && (API.LanguageGroups.Count > 0))
                {
                    string membership = String.Empty;

                    // Same scheme as the skill groups: comma-separated IDs resolved to names,
                    // joined with commas.
                    foreach (string languageGroupId in this.LanguageGroups.Split(new char[] { ',' }))
                    {
                        if (this.isMemberOf(API.LanguageGroups.TryGetValue(languageGroupId)))
                            membership += API.LanguageGroups.TryGetValue(languageGroupId).Name + ",";
                    }

                    if (membership.Length > 0)
                        membership = membership.Substring(0, membership.Length - 1);

                    return membership;
                }
                else
                {
                    return String.Empty;
                }
            }
        }

        /// <summary>
        /// Get membership in profile groups.
        /// </summary>
        public string ProfileGroupMembership
        {
            get
            {
                if ((API.ProfileGroups != null) && (API.ProfileGroups.Count > 0))
                {
                    string membership = String.Empty;

                    // Same scheme as the skill groups, applied to profile group IDs.
                    foreach (string profileGroupId in this.ProfileGroups.Split(new char[] { ',' }))
                    {
                        if (this.isMemberOf(API.ProfileGroups.TryGetValue(profileGroupId)))
                            membership += API.ProfileGroups.TryGetValue(profileGroupId).Name + ",";
                    }

                    if (membership.Length > 0)
                        membership = membership.Substring(0, membership.Length - 1);

                    return membership;
                }
                else
                {
                    return String.Empty;
                }
            }
        }

        private string Membership(SkillQualificationType skillQualificationType)
        {
            return Membership(new[] { skillQualificationType });
        }

        /// <summary>
        /// Builds a comma-separated list of skills for which any of the given qualification types
        /// is positive. A skill qualified for several of the types is added once, so
        /// CampaignMembership does not list a skill twice when it is both predictive and preview.
        /// </summary>
        private string Membership(IEnumerable<SkillQualificationType> skillQualificationTypes)
        {
            List<Struct_Skill> skills = new List<Struct_Skill>();
            try
            {
                if (this.EffectiveSkills != null)
                {
                    // Skills unknown to the API dictionary are skipped rather than shown by ID.
                    if (API.Skills != null)
                    {
                        //Collect the skills with positive qualification for any of the given types
                        foreach (var skillQualificationEntry in this.EffectiveSkills.Values)
                            foreach (var skillQualificationType in skillQualificationTypes)
                                if ((skillQualificationEntry.IsQualified(skillQualificationType))
                                    && API.Skills.ContainsKey(skillQualificationEntry.SkillID.ToString()))
                                {
                                    if (!skills.Contains(API.Skills.TryGetValue(skillQualificationEntry.SkillID.ToString())))
                                        skills.Add(API.Skills.TryGetValue(skillQualificationEntry.SkillID.ToString()));
                                }
                    }
                }
            }
            catch (Exception)
            {
            }

            // Any exception while collecting is swallowed, and the skills gathered up to that
            // point are still returned.
            return skills.ToCommaSeparatedString();
        }

        /// <summary>
        /// Get membership in ACD Call Queues.
        /// </summary>
        public string ACDCallMembership
        {
            get
            {
                return Membership(SkillQualificationType.InboundCall);
            }
        }

        /// <summary>
        /// Get membership in ACD E-Mail Queues.
        /// </summary>
        public string ACDEMailMembership
        {
            get
            {
                return Membership(SkillQualificationType.EMail);
            }
        }

        /// <summary>
        /// Get membership in ACD Fax Queues.
        /// </summary>
        public string ACDFaxMembership
        {
            get
            {
                return Membership(SkillQualificationType.Fax);
            }
        }

        /// <summary>
        /// Get membership in ACD Chat Queues.
        /// </summary>
        public string ACDChatMembership
        {
            get
            {
                return Membership(SkillQualificationType.WebChat);
            }
        }

        /// <summary>
        /// Get membership in ACD queued Call Queues.
        /// </summary>
        public string ACDVirtualQueuedCallMembership
        {
            get
            {
                return Membership(SkillQualificationType.VirtualCall);
            }
        }

        /// <summary>
        /// Get membership in ACD web callback Queues.
        /// </summary>
        public string ACDWebCallbackCallMembership
        {
            get
            {
                return Membership(SkillQualificationType.WebCallback);
            }
        }

        /// <summary>
        /// Get membership in Predictive Campaign Queues.
        /// </summary>
        public string PredictiveCampaignMembership
        {
            get
            {
                return Membership(SkillQualificationType.PredictiveCall);
            }
        }

        /// <summary>
        /// Get membership in Preview Campaign Queues.
        /// </summary>
        public string PreviewCampaignMembership
        {
            get
            {
                return Membership(SkillQualificationType.PreviewCall);
            }
        }

        /// <summary>
        /// Get membership in Campaign Queues.
        /// </summary>
        public string CampaignMembership
        {
            get
            {
                return Membership(new[] { SkillQualificationType.PredictiveCall, SkillQualificationType.PreviewCall });
            }
        }

        /// <summary>
        /// Get the languages the agent is qualified for.
        /// </summary>
        public string LanguageMembership
        {
            get
            {
                // Unlike the group properties, this uses the agent's qualification entries rather
                // than an ID list, and exceptions are swallowed, giving the names collected so
                // far.
                string membership = String.Empty;

                try
                {
                    if (this.EffectiveLanguages != null)
                    {
                        if (API.Languages != null)
                        {
                            //Collect the names of the languages with positive qualification
                            foreach (var LanguageQualificationEntry in this.EffectiveLanguages.Values)
                            {
                                if ((LanguageQualificationEntry.IsQualified())
                                    && API.Languages.ContainsKey(LanguageQualificationEntry.LanguageID.ToString()))
                                {
                                    membership += API.Languages.TryGetValue(LanguageQualificationEntry.LanguageID.ToString()).Name + ",";
                                }
                            }
                        }

                        // Removes the trailing comma; the threshold is greater than one, so a
                        // single-character result is left unchanged.
                        if (membership.Length > 1)
                            membership = membership.Substring(0, membership.Length - 1);
                    }
                }
                catch (Exception)
                {
                }

                return membership;
            }
        }

        public override DateTime LoginTime
        {
            get
            {
                // A logged-out agent reports DateTime.MinValue instead of the stored login time;
                // the setter still stores whatever is assigned.
                if (base.Login)
                {
                    return base.LoginTime;
                }
                else
                {
                    return DateTime.MinValue;
                }
            }
            set
            {
                base.LoginTime = value;
            }
        }

        public bool MatchesLocalVisibilityFilter { get; set; }

        public bool MatchesLocalResponsibilityFilter { get; set; }

        /// <summary>
        /// The two branches test the limits differently. With a maximum escalation level, the agent
        /// matches if any selected skill belongs to an ACD or campaign whose own skill and language
        /// limits accept the agent's best language level. Otherwise the agent matches when some
        /// language entry and some skill entry are each within the filter's maximum qualification.
        /// </summary>
        internal bool MatchesSkillFilter(MCCFilter filter, IEnumerable<Struct_LanguageQualificationEntry> languageEntries)
        {
            try
            {
                if (this.EffectiveSkills != null)
                {
                    // Without UseAllSkills only entries whose SkillID appears in the filter's
                    // skill list are tested; an empty list therefore never matches.
                    var skillEntries = filter.UseAllSkills 
                        ? this.EffectiveSkills.Values 
                        : this.EffectiveSkills.Values.Where(entry => filter.Skills.Contains(entry.SkillID));

                    if (filter.UseMaxEscalationLevel)
                    {
                        var languageKnowledgeLevel = KnowledgeLevel.GetBest(languageEntries, entry => entry.Qualification);

                        foreach (var skillEntry in skillEntries)
                        {
                            // A skill ID may name an ACD, a campaign, or both; both lookups are
                            // tried for each entry before moving on.
                            Struct_ACD acd = API.ACDs.TryGetValue(skillEntry.SkillID.ToString());
                            if (acd != null)
                                if (
                                    acd.SkillQualificationWithinAnyAcdLimits(skillEntries)
                                    && acd.LanguageQualificationWithinLimits(languageKnowledgeLevel))
                                    return true;

                            Struct_Campaign campaign = API.Campaigns.TryGetValue(skillEntry.SkillID.ToString());
                            if (campaign != null)
                                if (
                                    campaign.SkillQualificationWithinLimits(skillEntries)
                                    && campaign.LanguageQualificationWithinLimits(languageKnowledgeLevel))
                                    return true;
                        }
                    }
                    else
                    {
                        return
                            languageEntries.Any(
                                entry => KnowledgeLevel.IsQualified(Convert.ToInt32(entry.Qualification),
                                                                    filter.MaxLanguageQualification)) &&
                            skillEntries.Any(
                                entry =>
                                entry.HasAnyAcdQualification(filter.MaxSkillQualification) ||
                                entry.HasCampaignQualification(filter.MaxSkillQualification));
                    }
                }
            }
            catch (Exception ex)
            {
                Trace.Error(ex);
            }
            
            // Reached when no entry matched, when EffectiveSkills is null, or after an exception
            // was traced.
            return false;
        }

        public bool MatchesFilter(MCCFilter filter)
        {
            try
            {
                // A missing filter accepts every agent.
                if (filter is null)
                    return true;

                // With ShowUnconfiguredUsers only the agent list decides, so agents without
                // language or skill configuration can still be shown.
                if (filter.ShowUnconfiguredUsers)
                    return MatchesAgentFilter(filter);

                // Agents without effective languages never pass the skill and language part of the
                // filter.
                if (this.EffectiveLanguages != null)
                {
                    if (MatchesAgentFilter(filter))
                    {
                        // The language subset is narrowed here and handed to the skill check,
                        // which needs it for both the qualification test and the best knowledge
                        // level.
                        var effectiveLanguages = filter.UseAllLanguages ? 
                            this.EffectiveLanguages.Values : 
                            this.EffectiveLanguages.Values.Where(Entry => filter.Languages.Contains(Entry.LanguageID));

                        return MatchesSkillFilter(filter, effectiveLanguages);
                    }
                }
                else
                    return false;
            }
            catch (Exception ex)
            {
                Trace.Error(ex);
            }

            return false;
        }

        private bool MatchesAgentFilter(MCCFilter Filter)
        {
            try
            {
                // UseAllAgents takes precedence; a null agent list with it unset rejects the
                // agent.
                if (Filter.UseAllAgents)
                    return true;

                if (Filter.Agents != null)
                    if (Filter.Agents.Contains(this.ID))
                        return true;
            }
            catch (Exception ex)
            {
                Trace.Error(ex);
            }

            return false;
        }

        /// <summary>
        /// True when the group exists and the agent lists its ID.
        /// </summary>
        private bool isMemberOf(Struct_SkillGroup group)
        {
            return group != null && ListsGroup(this.SkillGroups, group.Key);
        }

        private bool isMemberOf(Struct_LanguageGroup group)
        {
            return group != null && ListsGroup(this.LanguageGroups, group.Key);
        }

        private bool isMemberOf(Struct_UserProfileGroup group)
        {
            return group != null && ListsGroup(this.ProfileGroups, group.Key);
        }

        private static bool ListsGroup(string groupIDs, string groupID)
        {
            return !string.IsNullOrEmpty(groupIDs) && groupIDs.Split(',').Contains(groupID);
        }
    }
}
