using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.EntityFrameworkCore;
using VellaTo.GeneralEnums;
using VellaTo.GeneralDefinitions;
using wellevex.Tracing;
using wellevex.Versioning;
using System.Diagnostics;
using wellevex.DependencyInjection;
using Trace = wellevex.Tracing.Trace;

namespace wellevex.Tickets
{
    public class TicketService
    {
        #region private members

        #region Factories
		private IFactory<ChatService> _chatServiceFactory;
        private IFactory<MailFaxService> _mailFaxServiceFactory;
        private IFactory<PhoneCallService> _phoneCallServiceFactory;
        private Func<TicketContext> _ticketContextFactory;
        #endregion



        #endregion

        #region internal properties

        /// <summary>
        /// determines the current state of the database connection.
        /// </summary>
        internal DatabaseState State
        {
            get { return this._State; }
        }
        private DatabaseState _State = DatabaseState.Offline;

        #endregion

        /// <summary>
        /// All methods trace their errors here and return 0 or null to the caller instead of
        /// throwing.
        /// </summary>
        Trace trace = new Trace(TraceFacilities.DatabaseAccessTraceFacility, TraceSwitches.DatabaseAccessTraceSwitch, AssemblyChecker.GetAssemblyVersion());

        #region locks

        private object MigrationLock = new object();

        #endregion

        public TicketService(wellevex.DependencyInjection.IFactory<ChatService> chatServiceFactory,
            wellevex.DependencyInjection.IFactory<MailFaxService> mailFaxServiceFactory,
            wellevex.DependencyInjection.IFactory<PhoneCallService> phoneCallServiceFactory,
            Func<TicketContext> ticketContextFactory)
        {
            this._chatServiceFactory = chatServiceFactory;
            this._mailFaxServiceFactory = mailFaxServiceFactory;
            this._phoneCallServiceFactory = phoneCallServiceFactory;
            this._ticketContextFactory = ticketContextFactory;
        }

        #region public methods

        /// <summary>
        /// Brings the database schema up to date. State goes Connecting, then Online on success, or
        /// Offline if anything throws; the exception is traced, not rethrown.
        /// </summary>
        public void Migrate()
        {
            lock (this.MigrationLock)
            {
            try
            {
                this._State = DatabaseState.Connecting;
                // The lock keeps two callers from running a migration on the same service at the
                // same time, and State is set inside it, so concurrent callers cannot overwrite
                // each other's state.
                lock (this.MigrationLock)
                {
                    using (TicketContext TicketContext = _ticketContextFactory())
                    {
                        TicketContext.Database.Migrate();           // applies the latest changes to the database.
                    }
                }
                this._State = DatabaseState.Online;
            }
            catch (Exception ex)
            {
                this._State = DatabaseState.Offline;
                trace.Error(ex);
            }
            }
        }
        /// <summary>
        /// Anonymizes all chat-, email, sms & phonecall tickets matching the Senders Exactly.
        /// </summary>
        /// <param name="sender">Sender to anonymize (exact match)</param>
        /// <param name="numberOfCharsToHide">Number of Chars to Hide</param>
        /// <returns>Number of Anon. Tickets </returns>
        public int AnonymizePersonalDataFromTickets(string sender, short numberOfCharsToHide)
        {
            try
            {
                using (TicketContext db = this._ticketContextFactory())
                {
                    System.Diagnostics.Stopwatch OverallTimer = new System.Diagnostics.Stopwatch();
                    OverallTimer.Start();

                    int counter = 0;

                    ChatService CS = this._chatServiceFactory.GetInstance();
                    counter += CS.Anonymize(sender, numberOfCharsToHide);

                    PhoneCallService PCS = this._phoneCallServiceFactory.GetInstance();
                    counter += PCS.Anonymize(sender, numberOfCharsToHide);

                    MailFaxService MFS = this._mailFaxServiceFactory.GetInstance();
                    counter += MFS.Anonymize(sender, numberOfCharsToHide);

                    return counter;
                }
            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            return 0;
        }

        /// <summary>
        /// Deletes all chat-, email, sms & phonecall tickets matching the Senders Exactly.
        /// </summary>
        /// <param name="sender">Sender to delete (exact match)</param>
        /// <returns>Number of deleted Tickets </returns>
        public int DeletePersonalDataFromTickets(string sender)
        {
            try
            {
                using (TicketContext db = this._ticketContextFactory())
                {
                    System.Diagnostics.Stopwatch OverallTimer = new System.Diagnostics.Stopwatch();
                    OverallTimer.Start();

                    int counter = 0;

                    ChatService CS = this._chatServiceFactory.GetInstance();
                    counter += CS.Delete(sender);

                    PhoneCallService PCS = this._phoneCallServiceFactory.GetInstance();
                    counter += PCS.Delete(sender);

                    MailFaxService MFS = this._mailFaxServiceFactory.GetInstance();
                    counter += MFS.Delete(sender);

                    return counter;
                }
            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            return 0;
        }

        /// <summary>
        /// Get all tickets from email, chat, sms & phonecall.
        /// </summary>
        /// <returns></returns>
        public IEnumerable<Ticket> GetTickets(IEnumerable<int> TicketIDs,

            DateTime LowerTimeBound,
            DateTime UpperTimeBound,
            IEnumerable<VellaTo.GeneralEnums.ChannelType> ChannelTypes,
            IEnumerable<int> Skills,
            IEnumerable<int> Languages,
            IEnumerable<string> Senders,
            IEnumerable<WorkingState> WorkingStates,
            IEnumerable<long> agents)
        {
            try
            {
                using (TicketContext db = this._ticketContextFactory())
                {
                    Stopwatch timer = new Stopwatch();
                    timer.Start();

                    List<Ticket> ResultTickets = new List<Ticket>();
                    List<Chat> foundChats = new List<Chat>();
                    List<EMail> foundTicketEMails = new List<EMail>();
                    List<PhoneCall> foundPhoneCalls = new List<PhoneCall>();

                    // Phone and chat tickets are loaded only when no working-state filter is given
                    // or the filter includes Processed; e-mail and SMS get the working states
                    // passed through so they can filter on them themselves.
                    if (WorkingStates == null || WorkingStates.Contains(WorkingState.Processed))
                    {
                        // recover chats
                        if (ChannelTypes == null || ChannelTypes.Contains(ChannelType.WebChat))
                        {
                            ChatService ChatsDbObject = this._chatServiceFactory.GetInstance();
                            foundChats = ChatsDbObject.GetChatTickets(TicketIDs, string.Empty, LowerTimeBound, UpperTimeBound, Skills, Languages, agents, Senders).ToList();
                        }

                        // recover phone calls
                        if (ChannelTypes == null || ChannelTypes.Contains(ChannelType.PhoneCall))
                        {
                            PhoneCallService PhoneCallsDbObject = this._phoneCallServiceFactory.GetInstance();
                            foundPhoneCalls = PhoneCallsDbObject.GetPhonecalls(TicketIDs, string.Empty, LowerTimeBound, UpperTimeBound, Senders, agents, Skills, Languages).ToList();
                        }
                    }

                    // recover emails abnd sms
                    if (ChannelTypes == null || ChannelTypes.Contains(ChannelType.EMail) || ChannelTypes.Contains(ChannelType.Fax))
                    {
                        MailFaxService EMailDbObject = this._mailFaxServiceFactory.GetInstance();
                        foundTicketEMails = EMailDbObject.GetTicketMessages(TicketIDs, string.Empty, ChannelTypes, Skills, Languages, agents, LowerTimeBound, UpperTimeBound, Senders, WorkingStates).ToList();
                    }

                    trace.Verbose("Loading Tickets Conversations from Database took: " + timer.Elapsed.ToString());

                    // A ticket can show up several times when it has more than one conversation,
                    // so IDs may repeat here; Contains in the query below ignores the duplicates,
                    // so each ticket comes back once.
                    List<int> FoundTicketIDs = new List<int>();
                    foreach (Chat c in foundChats)
                    {
                        FoundTicketIDs.Add(c.TicketID);
                    }
                    foreach (EMail e in foundTicketEMails)
                    {
                        FoundTicketIDs.Add(e.TicketID);
                    }
                    foreach (PhoneCall p in foundPhoneCalls)
                    {
                        FoundTicketIDs.Add(p.TicketID);
                    }
                    // The filtered lists only supply IDs; the full tickets with all their chats,
                    // calls and e-mails are loaded again from this context, so a ticket that
                    // matched through one channel still comes back with its conversations from the
                    // other channels.
                    ResultTickets.AddRange(
                        db.Ticket
                            .Where(T => FoundTicketIDs.Contains(T.ID))
                            .Include(T => T.Chats)
                            .Include(T => T.PhoneCalls)
                            .Include(T => T.EMails)
                            .ToList()
                            );

                    trace.Verbose("Loading Tickets took: " + timer.Elapsed.ToString());
                    timer.Stop();

                    return ResultTickets;
                }
            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            // Any exception is traced and null is returned, so callers must tell null (error)
            // apart from an empty list (no match).
            return null;
        }

        /// <summary>
        /// Searches every channel by sender only, with no time or working-state filter. E-mail and
        /// SMS are queried once per sender and channel, so n senders mean 2n calls.
        /// </summary>
        public IEnumerable<Ticket> GetTickets(IEnumerable<string> Senders)
        {
            try
            {
                using (TicketContext db = this._ticketContextFactory())
                {
                    List<Ticket> ResultTickets = new List<Ticket>();

                    List<Chat> foundChats = new List<Chat>();
                    List<EMail> foundTicketEMails = new List<EMail>();
                    List<PhoneCall> foundPhoneCalls = new List<PhoneCall>();

                    ChatService ChatsDbObject = this._chatServiceFactory.GetInstance();
                    // The null arguments are cast so the compiler picks the Struct-based
                    // overloads; DateTime.MinValue for both bounds is handed over as is, and how
                    // it is read is up to ChatService.
                    foundChats = ChatsDbObject.GetChatTickets((string)null, DateTime.MinValue, DateTime.MinValue, (IEnumerable<Struct_Skill>)null, (IEnumerable<Struct_Language>)null, (IEnumerable<Struct_Agent>)null, Senders).ToList();

                    // recover phone calls
                    PhoneCallService PhoneCallsDbObject = this._phoneCallServiceFactory.GetInstance();
                    foundPhoneCalls = PhoneCallsDbObject.GetPhonecalls(string.Empty, DateTime.MinValue, DateTime.MinValue, Senders, (IEnumerable<Struct_Agent>)null, (IEnumerable<Struct_Skill>)null, (IEnumerable<Struct_Language>)null).ToList();

                    // recover emails abnd sms
                    MailFaxService EMailDbObject = this._mailFaxServiceFactory.GetInstance();

                    foreach (var Sender in Senders)
                    {
                        foundTicketEMails.AddRange(EMailDbObject.GetTicketMessages(DateTime.MinValue, DateTime.MinValue, Sender, ChannelType.EMail).ToList());
                        foundTicketEMails.AddRange(EMailDbObject.GetTicketMessages(DateTime.MinValue, DateTime.MinValue, Sender, ChannelType.Fax).ToList());
                    }

                    List<int> FoundTicketIDs = new List<int>();
                    foreach (Chat c in foundChats)
                    {
                        FoundTicketIDs.Add(c.TicketID);
                    }
                    foreach (EMail e in foundTicketEMails)
                    {
                        FoundTicketIDs.Add(e.TicketID);
                    }
                    foreach (PhoneCall p in foundPhoneCalls)
                    {
                        FoundTicketIDs.Add(p.TicketID);
                    }
                    ResultTickets.AddRange(
                        db.Ticket
                            .Where(T => FoundTicketIDs.Contains(T.ID))
                            .Include(T => T.Chats)
                            .Include(T => T.PhoneCalls)
                            .Include(T => T.EMails)
                            .ToList()
                            );

                    return ResultTickets;
                }
            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            return null;
        }
        /// <summary>
        /// Get tickets from email, chat, sms & phonecall by ticketid.
        /// </summary>
        /// <returns></returns>
        public IEnumerable<Ticket> GetTickets(IEnumerable<string> TicketIDs,

            DateTime LowerTimeBound,
            DateTime UpperTimeBound,
            IEnumerable<VellaTo.GeneralEnums.ChannelType> ChannelTypes,
            IEnumerable<Struct_Skill> Skills,
            IEnumerable<Struct_Language> Languages,
            IEnumerable<string> Senders,
            IEnumerable<WorkingState> WorkingStates)
        {
            List<int> selectedTicketIDs = new List<int>();

            // A null or empty ID list leads to null being passed on, so no ticket ID filter applies.
            if (TicketIDs != null &&
                TicketIDs.Any())
            {
                // if the tickets are provided by their IDs, we have to remove the comma,
                // which might be in the ID, because the database cannot parse it.
                foreach (string ticketid in TicketIDs)
                {
                    int TicketID = TicketIDHelpers.GetTicketIdFromString(ticketid);
                    // IDs that GetTicketIdFromString turns into zero or less are skipped; if every
                    // ID is skipped, the list passed on is empty.
                    if (TicketID > 0)
                    {
                        selectedTicketIDs.Add(TicketID);        // put all matching ticketids into the list of selected tickets.
                    }
                }
            }
            else
            {
                selectedTicketIDs = null;
            }

            return this.GetTickets(selectedTicketIDs, LowerTimeBound, UpperTimeBound, ChannelTypes, Helper.ToIDList(Skills), Helper.ToIDList(Languages), Senders, WorkingStates, null);
        }

        public IEnumerable<Ticket> GetTickets(IEnumerable<string> TicketIDs,

                DateTime LowerTimeBound,
                    DateTime UpperTimeBound,
                        IEnumerable<VellaTo.GeneralEnums.ChannelType> ChannelTypes,
                            IEnumerable<int> Skills,
                                IEnumerable<int> Languages,
                                    IEnumerable<string> Senders,
                                        IEnumerable<WorkingState> WorkingStates)
        {
            List<int> selectedTicketIDs = new List<int>();

            // As in the Struct_Skill overload, a null or empty ID list leads to null being passed
            // on, so no ticket ID filter applies and the other filters still do.
            if (TicketIDs != null &&
                TicketIDs.Any())
            {
                // if the tickets are provided by their IDs, we have to remove the comma,
                // which might be in the ID, because the database cannot parse it.
                foreach (string ticketid in TicketIDs)
                {
                    int TicketID = TicketIDHelpers.GetTicketIdFromString(ticketid);
                    if (TicketID > 0)
                    {
                        selectedTicketIDs.Add(TicketID);        // put all matching ticketids into the list of selected tickets.
                    }
                }
                return this.GetTickets(selectedTicketIDs, LowerTimeBound, UpperTimeBound, ChannelTypes, Skills, Languages, Senders, WorkingStates, null);
            }
            else
            {
                return this.GetTickets(null, LowerTimeBound, UpperTimeBound, ChannelTypes, Skills, Languages, Senders, WorkingStates, null);
            }
        }

        /// <summary>
        /// Get tickets from email, chat, sms & phonecall.
        /// </summary>
        /// <returns></returns>
        public IEnumerable<Ticket> GetTickets(IEnumerable<int> TicketIDs,

            DateTime LowerTimeBound,
            DateTime UpperTimeBound,
            IEnumerable<VellaTo.GeneralEnums.ChannelType> ChannelTypes,
            IEnumerable<Struct_Skill> Skills,
            IEnumerable<Struct_Language> Languages,
            IEnumerable<string> Senders,
            IEnumerable<WorkingState> WorkingStates)
        {
            return this.GetTickets(TicketIDs, LowerTimeBound, UpperTimeBound, ChannelTypes, Helper.ToIDList(Skills), Helper.ToIDList(Languages), Senders, WorkingStates, null);
        }

        /// <summary>
        /// Get all tickets from email, chat, sms & phonecall.
        /// </summary>
        /// <returns></returns>
        public IEnumerable<Ticket> GetTickets()
        {
            // MinValue to MaxValue with every filter null gives the widest search the main
            // overload allows.
            return this.GetTickets(null, DateTime.MinValue, DateTime.MaxValue, null, null, null, null, null, null);
        }
        /// <summary>
        /// Get tickets from email, chat, sms & phonecall by ticketid.
        /// </summary>
        /// <returns></returns>
        public IEnumerable<Ticket> GetTickets(int TicketID)
        {
            // A single ID is wrapped in an array and all other filters are left open.
            return this.GetTickets(new int[] { TicketID }, DateTime.MinValue, DateTime.MaxValue, null, null, null, null, null, null);
        }

        /// <summary>
        /// Get tickets from email, chat, sms & phonecall by working state.
        /// </summary>
        /// <returns></returns>
        public IEnumerable<Ticket> GetTickets(IEnumerable<WorkingState> WorkingStates)
        {
            return this.GetTickets(null, DateTime.MinValue, DateTime.MaxValue, null, null, null, null, WorkingStates, null);
        }

        /// <summary>
        /// Get tickets from email, chat, sms & phonecall by channel type.
        /// </summary>
        /// <returns></returns>
        public IEnumerable<Ticket> GetTickets(IEnumerable<VellaTo.GeneralEnums.ChannelType> ChannelTypes)
        {
            return this.GetTickets(null, DateTime.MinValue, DateTime.MaxValue, ChannelTypes, null, null, null, null, null);
        }

        /// <summary>
        /// Get tickets from email, chat, sms & phonecall by time.
        /// </summary>
        /// <returns></returns>
        public IEnumerable<Ticket> GetTickets(DateTime LowerTimeBound, DateTime UpperTimeBound)
        {
            return this.GetTickets(null, LowerTimeBound, UpperTimeBound, null, null, null, null, null, null);
        }

        /// <summary>
        /// Get tickets from email, chat, sms & phonecall by skills.
        /// </summary>
        /// <returns></returns>
        public IEnumerable<Ticket> GetTickets(IEnumerable<Struct_Skill> Skills)
        {
            return this.GetTickets(null, DateTime.MinValue, DateTime.MaxValue, null, Helper.ToIDList(Skills), null, null, null, null);
        }
        /// <summary>
        /// Get tickets from email, chat, sms & phonecall by languages.
        /// </summary>
        /// <returns></returns>
        public IEnumerable<Ticket> GetTickets(IEnumerable<Struct_Language> Languages)
        {
            return this.GetTickets(null, DateTime.MinValue, DateTime.MaxValue, null, null, Helper.ToIDList(Languages), null, null, null);
        }
        #endregion
    }
}
