/*
 * Stores recorded phone calls against tickets, and reads, anonymizes or removes them. Each
 * operation uses its own short-lived TicketContext from the injected factory. Each Add resolves a
 * ticket through TicketHelperService: it loads an existing one by ID, finds one referenced in the
 * attached data, or creates a new one. It then builds a PhoneCall with its PhoneCallData payload
 * from the conversation and saves both. Add, Anonymize and Delete serialize on one per-instance
 * lock, while the readers and the DeletePhoneCallBy methods take no lock. All queries go through
 * GetQuery, which combines optional filters and caps results at Helper.MaxLoadValues unless
 * senders are given. Most methods trace exceptions and swallow them, returning null, 0 or nothing.
 */
using wellevex.DependencyInjection;
using wellevex.EMail;
using wellevex.Tracing;
using wellevex.Versioning;
using VellaTo;
using VellaTo.GeneralDefinitions;
using Microsoft.EntityFrameworkCore;
using System;
using System.Collections.Generic;
using System.Linq;

namespace wellevex.Tickets
{
    public class PhoneCallService
    {
        /// <summary>
        /// Asked for a fresh TicketHelperService whenever a ticket has to be resolved.
        /// </summary>
        private IFactory<TicketHelperService> _ticketHelperServiceFactory;
        /// <summary>
        /// Invoked once per operation; each context it yields is disposed at the end of that
        /// operation, so no entity stays tracked between calls.
        /// </summary>
        private Func<TicketContext> _ticketContextFactory;
        /// <summary>
        /// Held by Add, Anonymize and Delete so their writes on this instance never interleave; it
        /// is per instance, so two PhoneCallService objects do not exclude each other.
        /// </summary>
        private object LockObject = new object();
        /// <summary>
        /// Verbose messages record each write request, and Error receives every exception the
        /// methods catch.
        /// </summary>
        private Trace trace = new Trace(TraceFacilities.DatabaseAccessTraceFacility,
                                        TraceSwitches.DatabaseAccessTraceSwitch,
                                        AssemblyChecker.GetAssemblyVersion()); //Tracer

        public PhoneCallService(IFactory<TicketHelperService> ticketHelperServiceFactory,
                                Func<TicketContext> ticketContextFactory)
        {
            this._ticketHelperServiceFactory = ticketHelperServiceFactory;
            this._ticketContextFactory = ticketContextFactory;
        }

        /// <summary>
        /// Uses the current server time as the upper bound and forwards to the internal overload.
        /// </summary>
        public void Add(Struct_Conversation conversation, byte[] audioVideoFileData, string fileExtension, TimeSpan RecordedLength)
        {
            this.Add(conversation, ServerTime.Now, audioVideoFileData, fileExtension, RecordedLength);
        }

        /// <summary>
        /// Stores nothing when the data is null or empty, or when no ticket can be resolved;
        /// UpperTimeBound takes no part in what is stored.
        /// </summary>
        internal void Add(Struct_Conversation conversation, DateTime UpperTimeBound, byte[] audioVideoFileData, string fileExtension, TimeSpan RecordedLength)
        {
            lock (this.LockObject)
            {
                try
                {
                    if (audioVideoFileData != null && audioVideoFileData.Length > 0)
                    {
                        this.trace.Verbose("Add or update AudioVideoData based on conversation ",
                                           conversation,
                                           " audio-video file with size:",
                                           audioVideoFileData.Length,
                                           " having file extension ",
                                           fileExtension);

                        using (TicketContext TicketContext = _ticketContextFactory.Invoke())
                        {
                            // A positive TicketID loads that ticket and anything else creates a
                            // new one, which CreateNewTicket saves at once; an unknown positive ID
                            // yields null and the call is skipped.
                            TicketHelperService TicketHelper = _ticketHelperServiceFactory.GetInstance();
                            Ticket ticket = null;
                            if (conversation.TicketID > 0)
                            {
                                ticket = TicketHelper.GetTicketByTicketID(conversation.TicketID);
                            }
                            else
                            {
                                ticket = TicketHelper.CreateNewTicket();
                            }

                            if (ticket != null)
                            {
                                // The resolved ID is written into the conversation parameter's
                                // TicketID.
                                conversation.TicketID = ticket.ID;

                                string CallerName = string.Empty;
                                // CallerName stays empty when the attached data has no such key.
                                conversation.AttachedData.TryGetStringValue("CallerName", ref CallerName);

                                // AgentID and AgentName both fall back to PreviousAgent when Agent
                                // is null; End is the moment of storing, and FileSize is the byte
                                // count of the recording.
                                PhoneCall PhoneCall = new PhoneCall
                                {
                                    GUID = conversation.GUID,
                                    ConversationID = conversation.ConversationID,
                                    AgentID = conversation.Agent != null ? conversation.Agent.ID.ToString() : conversation.PreviousAgent.ID.ToString(),
                                    Sender = string.IsNullOrEmpty(conversation.Sender) ? string.Empty : conversation.Sender,
                                    SenderName = CallerName,
                                    TicketID = ticket.ID,
                                    AgentName = conversation.Agent == null ? conversation.PreviousAgent.Name : conversation.Agent.Name,
                                    ChannelType = conversation.ChannelType,
                                    End = ServerTime.Now,
                                    LanguageID = conversation.LanguageID,
                                    SkillID = conversation.Skill.ID,
                                    Start = conversation.StartTime,
                                    RecordedLength = RecordedLength,
                                    FileExtension = fileExtension,
                                    FileSize = audioVideoFileData.Length
                                };

                                // For callbacks and outbound calls the other party is the
                                // recipient, so Sender becomes Recipient and SenderName is
                                // overwritten with the same value, replacing the caller name.
                                if (conversation.ConversationType == ConversationType.WebCallBack ||
                                    conversation.ConversationType == ConversationType.CallBack ||
                                    conversation.ConversationType == ConversationType.OutboundCall)
                                {

                                    PhoneCall.Sender = string.IsNullOrEmpty(conversation.Recipient) ?
                                        string.Empty
                                        : conversation.Recipient;
                                    PhoneCall.SenderName = PhoneCall.Sender;
                                }


                                // Both ends of the relationship are set so that one SaveChanges
                                // inserts the call and its recording data together.
                                PhoneCallData audioVideoData = new PhoneCallData()
                                {
                                    Data = audioVideoFileData,
                                    PhoneCall = PhoneCall
                                };

                                PhoneCall.PhoneCallData = audioVideoData;

                                TicketContext.PhoneCall.Add(PhoneCall);
                                TicketContext.SaveChanges();
                            }
                        }
                    }
                }
                catch (Exception exception)
                {
                    // The caller gets no signal of failure; a failed SaveChanges leaves nothing
                    // stored for this conversation.
                    this.trace.Error(exception);
                }
            }
        }

        /// <summary>
        /// Uses the current server time as the upper bound and forwards to the internal overload.
        /// </summary>
        public void Add(Struct_Conversation Conversation, PhoneCallData audioVideoData, TimeSpan RecordedLength)
        {
            this.Add(Conversation, ServerTime.Now, audioVideoData, RecordedLength);
        }

        /// <summary>
        /// Unlike the byte[] overload, a missing TicketID first looks for a ticket ID in the
        /// attached data and creates one only when none is found. When Agent is null, the agent ID
        /// comes from PreviousAgent. Errors are traced and swallowed.
        /// </summary>
        internal void Add(Struct_Conversation Conversation, DateTime UpperTimeBound, PhoneCallData audioVideoData, TimeSpan RecordedLength)
        {
            lock (this.LockObject)
            {
                try
                {
                    // A null payload means nothing is stored and no ticket is looked up or
                    // created.
                    if (audioVideoData != null)
                    {
                        this.trace.Verbose("Add or update AudioVideoData based on conversation ",
                                        Conversation);

                        using (TicketContext TicketContext = _ticketContextFactory.Invoke())
                        {
                            TicketHelperService TicketHelper = _ticketHelperServiceFactory.GetInstance();
                            Ticket ticket = null;
                            if (Conversation.TicketID > 0)
                            {
                                ticket = TicketHelper.GetTicketByTicketID(Conversation.TicketID);
                            }
                            else
                            {

                                // GetTicket creates a ticket when no attached value references
                                // one; if it returns null, the ticket.ID access below throws, the
                                // catch traces it, and nothing is saved.
                                ticket = this.GetTicket(Conversation.AttachedData);
                            }

                            string CallerName = string.Empty;
                            Conversation.AttachedData.TryGetStringValue("CallerName", ref CallerName);

                            // AgentName is empty when Agent is null, even though AgentID uses
                            // PreviousAgent; the supplied PhoneCallData object is attached and
                            // saved together with the call.
                            PhoneCall PhoneCall = new PhoneCall
                            {
                                GUID = Conversation.GUID,
                                PhoneCallData = audioVideoData,
                                ConversationID = Conversation.ConversationID,
                                AgentID = Conversation.Agent != null ? Conversation.Agent.ID.ToString() : Conversation.PreviousAgent.ID.ToString(),
                                Sender = string.IsNullOrEmpty(Conversation.Sender) ? string.Empty : Conversation.Sender,
                                SenderName = CallerName,
                                TicketID = ticket.ID,
                                AgentName = Conversation.Agent == null ? string.Empty : Conversation.Agent.Name,
                                ChannelType = Conversation.ChannelType,
                                End = ServerTime.Now,
                                LanguageID = Conversation.LanguageID,
                                SkillID = Conversation.Skill.ID,
                                Start = Conversation.StartTime,
                                RecordedLength = RecordedLength
                            };

                            TicketContext.PhoneCall.Add(PhoneCall);
                            TicketContext.SaveChanges();
                        }
                    }
                }
                catch (Exception exception)
                {
                    this.trace.Error(exception);
                }
            }
        }

        /// <summary>
        /// Checks the attached data values in dictionary enumeration order, passing each value to
        /// GetTicketFromText, and creates a new ticket through CreateNewTicket when none matches;
        /// returns null only when an exception is caught.
        /// </summary>
        private Ticket GetTicket(Struct_ConversationAttachedData attachedData)
        {
            try
            {
                Ticket ticket = null;
                // Null or empty attached data skips the search and goes straight to creating a
                // ticket.
                if (attachedData != null && attachedData.Data != null && attachedData.Data.Count > 0)
                {
                    TicketHelperService TicketHelper = _ticketHelperServiceFactory.GetInstance();
                    // The first value in the attached data that references a ticket decides the
                    // ticket, and later values are not searched.
                    foreach (ContactDataElement data in attachedData.Data.Values)
                    {
                        ticket = TicketHelper.GetTicketFromText(data.Value);
                        if (ticket != null)
                        {
                            break;
                        }
                    }
                }

                if (ticket == null)
                {
                    // CreateNewTicket has already saved the ticket, so it carries its generated
                    // ID.
                    TicketHelperService TicketHelper = _ticketHelperServiceFactory.GetInstance();
                    ticket = TicketHelper.CreateNewTicket();
                    using (TicketContext TicketContext = _ticketContextFactory.Invoke())
                    {
                        TicketContext.Ticket.Add(ticket);
                    }
                }

                return ticket;

            }
            catch (Exception exception)
            {
                this.trace.Error(exception);
            }

            return null;
        }

        /// <summary>
        /// Returns the number of rows SaveChanges reports as written, or 0 when an exception is
        /// caught.
        /// </summary>
        public int Anonymize(string sender, short numberOfCharsToHide)
        {
            lock (this.LockObject)
            {
                try
                {
                    this.trace.Verbose("Anonymize of conversations to sender", sender);

                    using (TicketContext TicketContext = _ticketContextFactory.Invoke())
                    {
                        // Matching is by exact equality on either column. For example, a call
                        // whose Sender matches but whose SenderName holds another name has only
                        // Sender changed.
                        IQueryable<PhoneCall> S_Transactions = TicketContext.PhoneCall.Where(PhoneCall => PhoneCall.Sender == sender || PhoneCall.SenderName == sender);
                        foreach (PhoneCall C_Transaction in S_Transactions.Include(T => T.PhoneCallData).ToList())
                        {
                            // Each field is tested separately, so a call where both columns equal
                            // the sender has both replaced by AnonymizeRight's result.
                            if (C_Transaction.Sender == sender) C_Transaction.Sender = C_Transaction.Sender.AnonymizeRight(numberOfCharsToHide);
                            if (C_Transaction.SenderName == sender) C_Transaction.SenderName = C_Transaction.SenderName.AnonymizeRight(numberOfCharsToHide);
                        }

                        return TicketContext.SaveChanges();
                    }

                }
                catch (Exception exception)
                {
                    this.trace.Error(exception);
                }

                return 0;
            }
        }

        /// <summary>
        /// Clears the matching fields instead of removing rows, so the recordings stay stored;
        /// DeletePhoneCallBySender removes whole rows instead.
        /// </summary>
        public int Delete(string sender)
        {
            lock (this.LockObject)
            {
                try
                {
                    this.trace.Verbose("Delete personal data in conversations for sender", sender);

                    using (TicketContext TicketContext = _ticketContextFactory.Invoke())
                    {
                        IQueryable<PhoneCall> S_Transactions = TicketContext.PhoneCall.Where(PhoneCall => PhoneCall.Sender == sender || PhoneCall.SenderName == sender);
                        foreach (PhoneCall C_Transaction in S_Transactions.Include(T => T.PhoneCallData).ToList())
                        {
                            // Only a field equal to the sender is blanked; the other column keeps
                            // its value.
                            if (C_Transaction.Sender == sender) C_Transaction.Sender = string.Empty;
                            if (C_Transaction.SenderName == sender) C_Transaction.SenderName = string.Empty;
                        }

                        // The count covers only calls whose fields actually changed, and it is 0
                        // when nothing matched or an exception was caught.
                        return TicketContext.SaveChanges();
                    }
                }
                catch (Exception exception)
                {
                    this.trace.Error(exception);
                }

                return 0;
            }
        }


        /// <summary>
        /// Builds an ordered, not yet executed query from optional filters; the caller must
        /// enumerate it before disposing the passed context.
        /// </summary>
        private IQueryable<PhoneCall> GetQuery(IEnumerable<int> TicketIDs,
                                               string GUID, DateTime LowerTimeBound, DateTime UpperTimeBound,
                                               IEnumerable<string> Senders, IEnumerable<string> Agents,
                                               IEnumerable<int> Skills, IEnumerable<int> Languages, TicketContext TicketContext)
        {


            IQueryable<PhoneCall> S_PhoneCalls = TicketContext.PhoneCall.Select(Entry => Entry);
            // Senders are matched with SQL LIKE against both columns, so callers may pass wildcard
            // patterns; the values are bound as parameters, and a null entry becomes an empty
            // string.
            if (Senders != null && Senders.Count() > 0)
            {
                string SenderList = string.Empty;
                List<object> SenderParameters = new List<object>();
                foreach (string Sender in Senders)
                {
                    // Each sender's placeholder index is used twice. For example, senders "a" and
                    // "b" give "SenderName" Like {0} OR "Sender" LIKE {0} OR "SenderName" Like {1}
                    // OR "Sender" LIKE {1}, with the parameters "a" and "b".
                    SenderList += "\"SenderName\" Like {" + SenderParameters.Count + "} OR \"Sender\" LIKE {" + SenderParameters.Count + "} OR ";
                    SenderParameters.Add(Sender ?? string.Empty);
                }
                // Removes the four characters of the trailing " OR " that the loop leaves after
                // the last sender.
                if (SenderList.Length > 4)
                {
                    SenderList = SenderList.Substring(0, SenderList.Length - 4);
                }
                // Later LINQ filters compose on top of this raw SELECT, with EF Core translating
                // them around it.
                S_PhoneCalls = TicketContext.PhoneCall.FromSqlRaw("SELECT * FROM \"PhoneCall\" WHERE (" + SenderList + ")", SenderParameters.ToArray());
            }
            else
            {
                S_PhoneCalls = TicketContext.PhoneCall.Select(Entry => Entry);
            }

            // Unlike the other lists, an empty TicketIDs still filters, so it matches no call;
            // only null disables it.
            if (TicketIDs != null)
            {
                S_PhoneCalls = S_PhoneCalls.Where(C => TicketIDs.Contains(C.TicketID));
            }


            // A null or empty GUID means no GUID filter.
            if (GUID != null && GUID.Length > 0)
            {
                S_PhoneCalls = S_PhoneCalls.Where(R => R.GUID == GUID.ToString());
            }

            // DateTime.MinValue means no bound. The lower bound is inclusive: CompareTo is at most
            // 0 exactly when Start is on or after it.
            if (LowerTimeBound != DateTime.MinValue)
            {
                S_PhoneCalls = S_PhoneCalls.Where(R => 0 >= LowerTimeBound.CompareTo(R.Start));
            }

            if (UpperTimeBound != DateTime.MinValue)
            {
                // The upper bound is exclusive, so a call starting exactly at UpperTimeBound is
                // left out.
                S_PhoneCalls = S_PhoneCalls.Where(R => 0 < UpperTimeBound.CompareTo(R.Start));
            }

            if (Skills != null && Skills.Count() > 0)
            {
                S_PhoneCalls = S_PhoneCalls.Where(R => Skills.Contains(R.SkillID));
            }

            if (Languages != null && Languages.Count() > 0)
            {
                S_PhoneCalls = S_PhoneCalls.Where(R => Languages.Contains(R.LanguageID));
            }

            // AgentID is stored as a string, so agent filters must arrive as ID strings.
            if (Agents != null && Agents.Count() > 0)
            {
                S_PhoneCalls = S_PhoneCalls.Where(R => Agents.Contains(R.AgentID));
            }

            // Results are ordered newest first. Queries without senders are capped at
            // Helper.MaxLoadValues, while sender searches return every match.
            return Senders != null && Senders.Count() > 0 ? S_PhoneCalls.OrderByDescending(R => R.Start) : S_PhoneCalls.OrderByDescending(R => R.Start).Take(Helper.MaxLoadValues);
        }

        public IEnumerable<PhoneCall> GetPhonecalls(string GUID,
                                                    DateTime LowerTimeBound,
                                                    DateTime UpperTimeBound,
                                                    IEnumerable<string> Senders,
                                                    IEnumerable<Struct_Agent> Agents,
                                                    IEnumerable<Struct_Skill> Skills,
                                                    IEnumerable<Struct_Language> Languages)
        {
            // Converts the agent, skill and language structures to their IDs; with TicketIDs null,
            // no ticket filter applies.
            return GetPhonecalls(null, GUID, LowerTimeBound, UpperTimeBound, Senders, Helper.ToIDStringList(Agents), Helper.ToIDList(Skills), Helper.ToIDList(Languages));
        }

        public IEnumerable<PhoneCall> GetPhonecalls(IEnumerable<int> TicketIDs,
                                                    string GUID,
                                                    DateTime LowerTimeBound,
                                                    DateTime UpperTimeBound,
                                                    IEnumerable<string> Senders,
                                                    IEnumerable<long> Agents,
                                                    IEnumerable<int> Skills, IEnumerable<int> Languages)
        {
            // Long agent IDs become strings to match the stored AgentID.
            return GetPhonecalls(TicketIDs, GUID, LowerTimeBound, UpperTimeBound, Senders, Helper.ToIDStringList(Agents), Skills, Languages);
        }

        public IEnumerable<PhoneCall> GetPhonecalls(IEnumerable<int> TicketIDs,
                                                    string GUID,
                                                    DateTime LowerTimeBound,
                                                    DateTime UpperTimeBound,
                                                    IEnumerable<string> Senders,
                                                    IEnumerable<string> Agents,
                                                    IEnumerable<int> Skills,
                                                    IEnumerable<int> Languages)
        {
            try
            {
                using (TicketContext TicketContext = _ticketContextFactory.Invoke())
                {
                    IQueryable<PhoneCall> S_PhoneCalls = this.GetQuery(TicketIDs, GUID, LowerTimeBound, UpperTimeBound, Senders, Agents, Skills, Languages, TicketContext);
                    // The Ticket navigation is loaded but not the recording data; ToList runs the
                    // query before the context is disposed, and null is returned when an exception
                    // is caught.
                    return S_PhoneCalls.Include(T => T.Ticket).ToList();
                }
            }
            catch (Exception exception)
            {
                this.trace.Error(exception);
            }

            return null;
        }

        public IEnumerable<PhoneCall> GetPhoneCalls(string GUID)
        {
            // Both bounds at DateTime.MinValue leave the time range open, so this is a GUID-only
            // search capped at MaxLoadValues.
            return this.GetPhonecalls(GUID, DateTime.MinValue, DateTime.MinValue, null, null, null, null);
        }

        public IEnumerable<PhoneCall> GetPhoneCalls()
        {
            // With no filters this returns the newest MaxLoadValues calls.
            return this.GetPhonecalls(null, DateTime.MinValue, DateTime.MinValue, null, null, null, null);
        }

        public IEnumerable<PhoneCall> GetPhoneCalls(DateTime LowerTimeBound, DateTime UpperTimeBound)
        {
            // The window includes LowerTimeBound and excludes UpperTimeBound; passing
            // DateTime.MinValue for either side leaves that side open.
            return this.GetPhonecalls(null, LowerTimeBound, UpperTimeBound, null, null, null, null);
        }

        public IEnumerable<PhoneCall> GetPhoneCalls(DateTime LowerTimeBound, DateTime UpperTimeBound, Struct_Skill Skill)
        {
            // A single skill is wrapped in an array so the list filter applies to exactly that
            // skill ID.
            return this.GetPhonecalls(null, LowerTimeBound, UpperTimeBound, null, null, new Struct_Skill[] { Skill }, null);
        }

        public IEnumerable<PhoneCall> GetPhoneCalls(DateTime LowerTimeBound, DateTime UpperTimeBound, Struct_Skill Skill, Struct_Language Language)
        {
            return this.GetPhonecalls(null, LowerTimeBound, UpperTimeBound, null, null, new Struct_Skill[] { Skill }, new Struct_Language[] { Language });
        }

        public IEnumerable<PhoneCall> GetPhoneCalls(DateTime LowerTimeBound, DateTime UpperTimeBound, Struct_Language Language)
        {
            return this.GetPhonecalls(null, LowerTimeBound, UpperTimeBound, null, null, null, new Struct_Language[] { Language });
        }

        public IEnumerable<PhoneCall> GetPhoneCalls(DateTime LowerTimeBound, DateTime UpperTimeBound, Struct_Skill Skill, string Sender)
        {
            // Giving a sender switches the query to the raw LIKE search and lifts the
            // MaxLoadValues cap.
            return this.GetPhonecalls(null, LowerTimeBound, UpperTimeBound, new string[] { Sender }, null, new Struct_Skill[] { Skill }, null);
        }

        public IEnumerable<PhoneCall> GetPhoneCalls(DateTime LowerTimeBound, DateTime UpperTimeBound, Struct_Skill Skill, Struct_Language Language, string Sender)
        {
            return this.GetPhonecalls(null, LowerTimeBound, UpperTimeBound, new string[] { Sender }, null, new Struct_Skill[] { Skill }, new Struct_Language[] { Language });
        }

        public IEnumerable<PhoneCall> GetPhoneCalls(DateTime LowerTimeBound, DateTime UpperTimeBound, Struct_Language Language, string Sender)
        {
            return this.GetPhonecalls(null, LowerTimeBound, UpperTimeBound, new string[] { Sender }, null, null, new Struct_Language[] { Language });
        }

        /// <summary>
        /// Loads PhoneCallData, meaning the recording bytes, with each call; there is no catch
        /// here, so exceptions reach the caller instead of producing null.
        /// </summary>
        public IEnumerable<PhoneCall> GetPhonecallRecordingData(string GUID, DateTime LowerTimeBound, DateTime UpperTimeBound, IEnumerable<string> Senders, IEnumerable<Struct_Agent> Agents, IEnumerable<Struct_Skill> Skills, IEnumerable<Struct_Language> Languages)
        {
            using (TicketContext TicketContext = _ticketContextFactory.Invoke())
            {
                IQueryable<PhoneCall> S_PhoneCalls = this.GetQuery(null, GUID, LowerTimeBound, UpperTimeBound, Senders, Helper.ToIDStringList(Agents), Helper.ToIDList(Skills), Helper.ToIDList(Languages), TicketContext);
                return S_PhoneCalls.Include(T => T.PhoneCallData).ToList();
            }
        }

        public IEnumerable<PhoneCall> GetPhoneCallRecordings()
        {
            return this.GetPhonecallRecordingData(null, DateTime.MinValue, DateTime.MinValue, null, null, null, null);
        }

        public IEnumerable<PhoneCall> GetPhoneCallRecordings(string CallID)
        {
            // The call ID is matched against the stored GUID.
            return this.GetPhonecallRecordingData(CallID, DateTime.MinValue, DateTime.MinValue, null, null, null, null);
        }

        public IEnumerable<PhoneCall> GetPhonecallRecordingBySender(string Sender)
        {
            // The sender is used as a LIKE pattern on both columns, and the result is not capped.
            return this.GetPhonecallRecordingData(null, DateTime.MinValue, DateTime.MinValue, new string[] { Sender }, null, null, null);
        }

        /// <summary>
        /// Removes every call carrying this GUID together with its loaded PhoneCallData; it takes
        /// no lock, and errors are only traced.
        /// </summary>
        public void DeletePhoneCallByGUID(string GUID)
        {
            try
            {
                using (TicketContext TicketContext = _ticketContextFactory.Invoke())
                {
                    List<PhoneCall> PhoneCallDelete = TicketContext.PhoneCall.Include(P => P.PhoneCallData).Where(C => C.GUID == GUID.ToString()).ToList();
                    foreach (PhoneCall RecordedData in PhoneCallDelete)
                    {
                        TicketContext.PhoneCall.Remove(RecordedData);
                    }
                    TicketContext.SaveChanges();
                }
            }
            catch (Exception exception)
            {
                this.trace.Error(exception);
            }
        }

        public void DeletePhoneCallBySender(string sender)
        {
            try
            {
                using (TicketContext TicketContext = _ticketContextFactory.Invoke())
                {
                    // Unlike GetQuery's LIKE search, matching here is exact equality on either
                    // column, and whole rows are removed rather than blanked as Delete does.
                    List<PhoneCall> PhoneCallDelete = TicketContext.PhoneCall.Where(C => C.Sender == sender.ToString() || C.SenderName == sender.ToString()).Include(P => P.PhoneCallData).ToList();
                    TicketContext.PhoneCall.RemoveRange(PhoneCallDelete);
                    TicketContext.SaveChanges();
                }
            }
            catch (Exception exception)
            {
                this.trace.Error(exception);
            }
        }
    }
}
