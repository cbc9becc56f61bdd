/*
 * Stores e-mail and fax messages of conversations as EMail rows, keeps their raw MIME bytes in
 * EMailData, links each row to a Ticket, and later reads, updates, anonymizes and deletes them.
 * Add resolves the ticket before writing: it uses the given ID, then the replied-to message, then
 * a ticket reference in the subject or bodies, and otherwise creates a new ticket. The private
 * Update either edits open entries in place or closes them and calls Add for a new entry. Most
 * read methods are overload chains that fill unused filters with null or DateTime.MinValue and end
 * in GetQuery, which builds one filtered query on a context the caller supplies. Writes take the
 * instance lock, each database operation opens and disposes its own TicketContext, and most
 * methods trace exceptions and return -1, 0, null or an empty list instead of throwing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Linq.Expressions;
using System.IO;
using System.Threading;
using Microsoft.EntityFrameworkCore;
using MimeKit;

#region ##### wellevex
using wellevex.Tracing;
using wellevex.DependencyInjection;
using VellaTo;
using VellaTo.GeneralDefinitions;
using VellaTo.GeneralEnums;
using wellevex.EMail;

#endregion
namespace wellevex.Tickets
{
    /// <summary>
    /// Keeps no message data in memory; everything persistent lives behind the context factory, and
    /// the only shared in-memory state is the lock object.
    /// </summary>
    public class MailFaxService
    {
        #region ##### wellevex

        /// <summary>
        /// GetInstance is called again at each use, so every lookup or ticket creation works with
        /// whatever instance the factory hands out at that moment.
        /// </summary>
        private IFactory<TicketHelperService> _ticketHelperServiceFactory;
        /// <summary>
        /// Invoked once per operation, and each resulting context is disposed at the end of its
        /// using block, so entities returned by the read methods are no longer tracked by any
        /// context.
        /// </summary>
        private Func<TicketContext> _ticketContextFactory;

        /// <summary>
        /// Taken by Add, Anonymize, Delete, both Update paths, SetStateByGUID and both
        /// DeleteTicketMessageByGUID overloads, but not by the read methods. It serializes writes
        /// only within one MailFaxService instance. C# locks are reentrant for the owning thread,
        /// so the private Update can call Add and SetStateByGUID while it already holds this lock.
        /// </summary>
        private object LockObject = new object();

        /// <summary>
        /// Every message this class writes goes to the database-access trace facility and switch.
        /// </summary>
        readonly Trace trace = new Trace(
          TraceFacilities.DatabaseAccessTraceFacility,
          TraceSwitches.DatabaseAccessTraceSwitch,
          wellevex.Versioning.AssemblyChecker.GetAssemblyVersion());

        /// <summary>
        /// Only stores the two factories; no context is created and nothing is read until a method
        /// runs.
        /// </summary>
        public MailFaxService(IFactory<TicketHelperService> ticketHelperServiceFactory,
                             Func<TicketContext> ticketContextFactory)
        {
            _ticketHelperServiceFactory = ticketHelperServiceFactory;
            _ticketContextFactory = ticketContextFactory;
        }
        #endregion

        #region External Public

        public Int32 Add(Struct_Conversation Conversation,
                         MimeMessage MimeMessage,
                         IEnumerable<Struct_Comment> comments)
        {
            // ServerTime.Now is read twice, once for start and once for stop, so the stored entry
            // has the same or nearly the same start and end.
            return Add(Conversation, MimeMessage,comments, ServerTime.Now, ServerTime.Now);
        }


        /// <summary>
        /// Adds an EMail object to the context
        /// Addtionaly conversation data is attatched
        /// </summary>
        /// <param name="Conversation">used conversation</param>
        /// <param name="MimeMessage"></param>
        /// <returns>Identifier of Ticket</returns>
        public Int32 Add(Struct_Conversation Conversation,
                         MimeMessage MimeMessage,
                         IEnumerable<Struct_Comment> comments,
                         DateTime Start,
                         DateTime StopTime)
        {

            // The whole sequence of resolving the ticket, building the entities and saving them
            // runs under the lock, so two Add or Update calls on one instance cannot interleave.
            lock (LockObject)
            {
                try
                {
                    // This dereferences MimeMessage inside the try, so a null message ends in the
                    // catch and the method returns -1.
                    trace.Verbose("Add EMailData based on conversation ", MimeMessage.MessageId);
                    using (TicketContext context = _ticketContextFactory())
                    {
                        String AgentID = String.Empty;
                        String AgentName = String.Empty;
                        Int32 SkillID = 0;
                        Int32 LanguageID = 0;

                        // The HTML body converted to plain text is preferred, and TextBody is used
                        // only when that conversion gives null or empty. The full text is stored
                        // in EMailData, and the shortened preview goes onto the EMail row.
                        String PlainText = Helper.GetPlainText(MimeMessage.HtmlBody);
                        if (String.IsNullOrEmpty(PlainText))
                        {
                            PlainText = MimeMessage.TextBody;
                        }

                        // GetPreviewText runs GetPlainText once more and cuts the result to
                        // Settings.PreviewSize characters.
                        String PlainTextView = GetPreviewText(PlainText);

                        String Sender = String.Empty;
                        String SenderName = String.Empty;

                        // The agent's ID is stored as text because EMail.AgentID is a string, and
                        // GetQuery's Agents filter compares it as a string.
                        if (Conversation.Agent != null)
                        {
                            AgentID = Conversation.Agent.ID.ToString();
                            AgentName = Conversation.Agent.Name;
                        }

                        //sender is the Recipient
                        if (String.IsNullOrEmpty(AgentID))
                        {
                            // When there is no agent, the MIME Sender header supplies the name and
                            // address. Only when Sender is absent does the first From mailbox do
                            // so, and if From has no mailbox both values stay empty.
                            if (MimeMessage.Sender != null)
                            {
                                SenderName = MimeMessage.Sender.Name;
                                Sender = MimeMessage.Sender.Address;
                            }
                            else
                            {
                                MailboxAddress address = MimeMessage.From.Mailboxes.FirstOrDefault();

                                if (address != null)
                                {
                                    SenderName = address.Name;
                                    Sender = address.Address;
                                }

                            }
                        }
                        else
                        {
                            //Agent is the Recipient in Case of Draft mails
                            Sender = AgentID;
                            // When an agent is present, Sender holds the agent's ID rather than a
                            // mail address. Sender filters and the exact matching in Anonymize and
                            // Delete therefore see that ID for such rows.
                            SenderName = AgentName;
                        }

                        // ACD takes precedence over Campaign for SkillID; with neither, SkillID
                        // stays 0.
                        if (Conversation.ACD != null)
                        {
                            SkillID = Conversation.ACD.ID;
                        }
                        else if (Conversation.Campaign != null)
                        {
                            SkillID = Conversation.Campaign.ID;
                        }


                        // LanguageID is copied from Conversation.LanguageID only when a Language
                        // object is present; otherwise 0 is stored.
                        if (Conversation.Language != null)
                        {
                            LanguageID = Conversation.LanguageID;
                        }




                        // Both branches below overwrite this instance, and either of them may
                        // leave ticket null.
                        Ticket ticket = new Ticket();

                        var ticketHelperService = _ticketHelperServiceFactory.GetInstance();
                        // A positive TicketID means the ticket is already known and is loaded
                        // directly. Zero or a negative value sends the message through GetTicket's
                        // matching and creation.
                        if (Conversation.TicketID > 0)
                        {
                            ticket = ticketHelperService.GetTicketByTicketID(Conversation.TicketID);
                        }
                        else
                        {
                            // GetTicket may append a new ticket number to MimeMessage.Subject.
                            // That is why the message bytes and Subject are read only after this
                            // call, so the stored copy carries the changed subject.
                            ticket = GetTicket(MimeMessage);
                        }

                        // A null ticket comes either from the lookup finding nothing or from
                        // GetTicket catching an error. Nothing is written in that case, and the
                        // method falls through to return -1.
                        if (ticket != null)
                        {
                            // The resolved ID is written back onto the conversation object that
                            // was passed in.
                            Conversation.TicketID = ticket.ID;

                            // The message is serialized once, and that byte array serves both as
                            // EMailSize and as the stored raw data.
                            Byte[] MessageData = MimeMessage.ToByteArray();

                            List<EMailComment> temp = new List<EMailComment>();

                            // Each comment is copied field by field into a new EMailComment
                            // entity; a null sequence leaves the entry with an empty list.
                            if (comments != null)
                            {
                                foreach (Struct_Comment comment in comments)
                                {
                                    EMailComment mailComment = new EMailComment()
                                    {
                                        AgentName = comment.AgentName,
                                        Comment = comment.Comment,
                                        CommentDate = comment.CommentDate,
                                        Length = comment.Length,
                                        Start = comment.Start
                                    };

                                    temp.Add(mailComment);
                                }
                            }

                            // New entries start in WorkingState.Incoming. ConversationID and
                            // ReplyToConversationID come from the Message-Id and In-Reply-To
                            // headers, which is what lets GetTicketByReplyConversationID later
                            // attach a reply to this ticket.
                            EMail Entry = new EMail()
                            {
                                GUID = Conversation.GUID,
                                AgentID = AgentID,
                                AgentName = AgentName,
                                Sender = Sender,
                                SenderName = SenderName,
                                ConversationID = MimeMessage.MessageId,
                                ReplyToConversationID = MimeMessage.InReplyTo,
                                EMailSize = MessageData.Length,
                                End = StopTime,
                                Start = Start,
                                SkillID = SkillID,
                                LanguageID = LanguageID,
                                State = WorkingState.Incoming,
                                ChannelType = Conversation.ChannelType,
                                TicketID = ticket.ID,
                                Subject = MimeMessage.Subject,
                                PlainText = PlainTextView,
                                Comments = temp
                            };

                            context.EMail.Add(Entry);

                            // The raw bytes and the full plain text live in a separate EMailData
                            // entity, reachable from the entry through its EMailData navigation.
                            EMailData EMailData = new EMailData()
                            {
                                Data = MessageData,
                                EMail = Entry,
                                PlainText = PlainText,
                                EMailId = Entry.ID

                            };

                            Entry.EMailData = EMailData;

                            context.EMail.Add(Entry);

                            // A single SaveChanges writes the EMail row together with its
                            // EMailData and its comments.
                            context.SaveChanges();

                            // The return value is ticket.ID, the same value written to
                            // Conversation.TicketID and EMail.TicketID.
                            return ticket.ID;
                        }
                        else
                        {
                            trace.Warning("No Ticket was Created!");
                        }
                        
                        
                    }
                }
                catch (Exception ex)
                {
                    // Any exception is traced and swallowed, so callers see -1 rather than an
                    // exception.
                    trace.Error(ex);
                }

            }

            // -1 stands for both "no ticket resolved" and "a failure was caught".
            return -1;
        }

        /// <summary>
        /// Resolves the ticket for a message that arrived without one. It first looks for the
        /// ticket of the message this one replies to. Next it searches for a ticket reference in
        /// the subject, then the HTML body, then the text body. Only if all of these fail does it
        /// create a new ticket. The result is null only when an exception was caught.
        /// </summary>
        Ticket GetTicket(MimeMessage MimeMessage)
        {
            try
            {
                // In-Reply-To names an earlier message, and the stored EMail row of that message
                // carries the ticket.
                Ticket ticket = GetTicketByReplyConversationID(MimeMessage.InReplyTo);

                if (ticket == null)
                {
                    var ticketHelperService = _ticketHelperServiceFactory.GetInstance();

                    // Each later search runs only when the earlier ones found nothing, so a
                    // reference in the subject wins over one in either body.
                    ticket = ticketHelperService.GetTicketFromText(MimeMessage.Subject);
                    if (ticket == null)
                    {
                        ticket = ticketHelperService.GetTicketFromText(MimeMessage.HtmlBody);
                        if (ticket == null)
                        {
                            ticket = ticketHelperService.GetTicketFromText(MimeMessage.TextBody);
                        }
                    }
                }

                if (ticket == null)
                {
                    // A new ticket's number is appended in brackets to the message subject. For
                    // example, the subject "Order question" with TicketID 42 becomes "Order
                    // question [42]". Add then serializes and stores the message with this changed
                    // subject.
                    ticket = _ticketHelperServiceFactory.GetInstance().CreateNewTicket();
                    MimeMessage.Subject += $" [{ticket.TicketID}]";
                    using (TicketContext context = _ticketContextFactory())
                    {
                        context.Ticket.Add(ticket);
                    }
                }

                return ticket;

            }
            catch (Exception ex)
            {
                // The error is traced and null is returned, which Add handles as "no ticket".
                trace.Error(ex);
            }
            return null;
        }

        /// <summary>
        /// Builds the shared EMail query on the context the caller supplies, so the result must be
        /// enumerated before that context is disposed; the filtered read methods all end here. A
        /// null or empty collection, an empty GUID or reply ID, and a DateTime.MinValue bound each
        /// leave out their filter. TicketIDs is the one exception: only null skips that filter.
        /// </summary>
        public IQueryable<EMail> GetQuery(
            IEnumerable<int> TicketIDs,
            string GUID,
            string ReplyToConversationID,
            IEnumerable<ChannelType> ChannelTypes,
            IEnumerable<int> Skills,
            IEnumerable<int> Languages,
            IEnumerable<string> Agents,
            DateTime LowerTimeBound,
            DateTime UpperTimeBound,
            IEnumerable<String> Senders,
            IEnumerable<WorkingState> WorkingStates,
            TicketContext TicketContext)
        {

            // Starts from all EMail rows; both branches below replace this value.
            IQueryable<EMail> result = TicketContext.EMail.Select(Entry => Entry);


            // A sender filter matches either the SenderName or the Sender column with LIKE and is
            // built as raw SQL. The LINQ filters that follow are then composed on top of that SQL
            // query.
            if ((Senders != null) && (Senders.Count() > 0))
            {
                String where = string.Empty;
                List<object> parameters = new List<object>();

                // Each sender adds one numbered placeholder that is used for both columns. For
                // example, the senders "a%" and "b" produce "SenderName" Like {0} OR "Sender" LIKE
                // {0} OR "SenderName" Like {1} OR "Sender" LIKE {1} OR. The values are passed as
                // parameters, and no wildcards are added, so patterns apply exactly as the caller
                // gives them.
                foreach (String s in Senders)
                {
                    where = where + "\"SenderName\" Like {" + parameters.Count + "} OR \"Sender\" LIKE {" + parameters.Count + "} OR ";
                    parameters.Add(s);
                }

                // Removes the trailing " OR " (four characters) left after the last sender.
                if (where.Length > 4)
                {
                    where = where.Substring(0, where.Length - 4);
                }

                result = TicketContext.EMail.FromSqlRaw("SELECT * FROM \"EMail\" WHERE (" + where + ")", parameters.ToArray());
            }
            else
            {
                result = TicketContext.EMail.Select(Entry => Entry);
            }


            // Only null skips this filter; an empty list makes Contains false for every row, so
            // nothing is returned.
            if (TicketIDs != null)
            {
                result = result.Where(C => TicketIDs.Contains(C.TicketID));
            }


            // Convert.ToDateTime(null) yields DateTime.MinValue, which is the value the overloads
            // pass to mean "no bound".
            if (LowerTimeBound != Convert.ToDateTime(null))
            {
                //start of the conversation should be equal or greater than Lower Time Bound
                result = result.Where(E => (LowerTimeBound.CompareTo(E.Start) <= 0));
            }

            // The upper bound is exclusive: an entry passes only if its Start is earlier than
            // UpperTimeBound. For example, a bound of 10:00 keeps 09:59 and drops 10:00.
            if (UpperTimeBound != Convert.ToDateTime(null))
            {
                result = result.Where(E => (UpperTimeBound.CompareTo(E.Start) > 0));
            }

            if (!String.IsNullOrEmpty(GUID))
            {
                result = result.Where(E => (E.GUID == GUID.ToString()));
            }

            if (!String.IsNullOrEmpty(ReplyToConversationID))
            {
                result = result.Where(E => (E.ReplyToConversationID == ReplyToConversationID.ToString()));
            }

            // Skills, Languages, ChannelTypes, WorkingStates and Agents each keep only rows whose
            // value appears in the list. These filters and all the others are combined with AND.
            if ((Skills != null) && (Skills.Count() > 0))
            {
                result = result.Where(E => Skills.Contains(E.SkillID));
            }

            if ((Languages != null) && (Languages.Count() > 0))
            {
                result = result.Where(E => Languages.Contains(E.LanguageID));
            }

            if ((ChannelTypes != null) && (ChannelTypes.Count() > 0))
            {
                result = result.Where(E => ChannelTypes.Contains(E.ChannelType));
            }

            if ((WorkingStates != null) && (WorkingStates.Count() > 0))
            {
                result = result.Where(E => WorkingStates.Contains(E.State));
            }

            if ((Agents != null) && (Agents.Count() > 0))
            {
                // Agents are compared as strings with EMail.AgentID, which matches the text form
                // that Add and Update store.
                result = result.Where(E => Agents.Contains(E.AgentID));
            }


            System.Linq.IQueryable<EMail> temp;
            // With a sender filter, all matches are returned newest first. Otherwise only the
            // newest Helper.MaxLoadValues entries by Start are kept.
            if ((Senders != null) && (Senders.Count() > 0))
            {
                temp = result.OrderByDescending(e => e.Start);
            }
            else
            {
                temp = result.OrderByDescending(e => e.Start).Take(Helper.MaxLoadValues);
            }

            return temp;
        }

        /// <summary>
        /// Finds every entry whose Sender or SenderName equals the given text and masks that field
        /// with AnonymizeRight. It also replaces each occurrence of the text in the stored HTML and
        /// text bodies. The returned count adds one per matching entry and one more per entry whose
        /// message parsed, so three matching entries that all parse give 6. A failure returns 0,
        /// and because saving happens after the loop, nothing is saved when an exception occurs.
        /// </summary>
        public Int32 Anonymize(String sender, Int16 numberOfCharsToHide)
        {
            lock (LockObject)
            {
                try
                {
                    trace.Verbose("Anonymize of conversations to sender", sender);
                    using (TicketContext context = _ticketContextFactory())
                    {
                        Int32 AffectedConversations = 0;

                        // Matching here is exact equality on either column, not the LIKE matching
                        // GetQuery uses.
                        IQueryable<EMail> AnonymizedMessageData = context.EMail.Where(EMail => EMail.Sender == sender || EMail.SenderName == sender);
                        // EMailData is included because its raw bytes are parsed and rewritten
                        // below.
                        foreach (EMail eMail in AnonymizedMessageData.Include(T => T.EMailData).ToList())
                        {
                            AffectedConversations++;

                            // Each field is checked on its own, so a row matched only through
                            // SenderName keeps its Sender unchanged.
                            if (eMail.Sender == sender)
                                eMail.Sender = eMail.Sender.AnonymizeRight(numberOfCharsToHide);
                            if (eMail.SenderName == sender)
                                eMail.SenderName = eMail.SenderName.AnonymizeRight(numberOfCharsToHide);

                            // The stored bytes are parsed back into a MimeMessage so the bodies
                            // can be edited and serialized again.
                            MimeMessage message = MimeMessage.Load(
                                new MemoryStream(eMail.EMailData.Data), new CancellationToken());

                            if (message != null)
                            {
                                AffectedConversations++;

                                // string.Replace is ordinal and case-sensitive, so occurrences
                                // with different casing remain. A missing HTML or text body stays
                                // null and produces no part of that kind.
                                string hmtl = message.HtmlBody?.Replace(sender, sender.AnonymizeRight(numberOfCharsToHide));
     
                                var bodyBuilder = new BodyBuilder();
                                bodyBuilder.HtmlBody = hmtl;
                                bodyBuilder.TextBody = message.TextBody?.Replace(sender, sender.AnonymizeRight(numberOfCharsToHide));
                                // The body is rebuilt from the HTML and text parts, so the
                                // attachment parts of the parsed message are not carried into the
                                // new body.
                                message.Body = bodyBuilder.ToMessageBody();
                                eMail.EMailData.Data = message.ToByteArray();
                            }
                        }
                        // All modified rows are written in one SaveChanges after the loop.
                        context.SaveChanges();

                        return AffectedConversations;
                    }
                }
                catch (Exception ex)
                {
                    trace.Error(ex);
                }
            }

            return 0;
        }

        /// <summary>
        /// Follows the same path as Anonymize, except that a matching Sender or SenderName is
        /// cleared and the text is removed from the bodies instead of masked. The return value is
        /// the number of written entries that SaveChanges reports, so one entry changed in both
        /// EMail and EMailData counts 2. A failure returns 0.
        /// </summary>
        public Int32 Delete(String sender)
        {
            lock (LockObject)
            {
                try
                {
                    trace.Verbose("Delete personal data in conversations for sender", sender);
                    using (TicketContext context = _ticketContextFactory())
                    {
                        Int32 AffectedConversations = 0;

                        var eMailsToAmend = context.EMail.Where(EMail => EMail.Sender == sender || EMail.SenderName == sender);

                        foreach (EMail eMail in eMailsToAmend.Include(T => T.EMailData).ToList())
                        {
                            AffectedConversations++;

                            if (eMail.Sender == sender)
                                eMail.Sender = string.Empty;
                            if (eMail.SenderName == sender)
                                eMail.SenderName = string.Empty;

                            MimeMessage message = MimeMessage.Load(
                                new MemoryStream(eMail.EMailData.Data), new CancellationToken());

                            if (message != null)
                            {
                                // The sender text is removed with an ordinal, case-sensitive
                                // Replace, and a null body stays null.
                                string html = message.HtmlBody?.Replace(sender, string.Empty);
                                var bodyBuilder = new BodyBuilder();
                                bodyBuilder.HtmlBody = html;
                                bodyBuilder.TextBody = message.TextBody?.Replace(sender, string.Empty);
                                message.Body = bodyBuilder.ToMessageBody();
                                eMail.EMailData.Data = message.ToByteArray();

                                AffectedConversations++;

                            }

                        }

                        return context.SaveChanges();
                    }

                }
                catch (Exception ex)
                {
                    trace.Error(ex);
                }
            }

            return 0;
        }

        /// <summary>
        /// Moves every entry from oldGUID to newGUID in one save, whatever its channel or state. An
        /// unknown oldGUID changes nothing, and a null oldGUID fails inside the try and is only
        /// traced.
        /// </summary>
        public void Update(String oldGUID, String newGUID)
        {
            lock (LockObject)
            {
                try
                {
                    trace.Verbose("Update GUID of conversation ", oldGUID, " to " + newGUID);

                    using (TicketContext Context = _ticketContextFactory())
                    {
                        IQueryable<EMail> MessageDatas =
                                            Context.EMail.
                                            Where(EMail => EMail.GUID == oldGUID.ToString());

                        foreach (EMail eMail in MessageDatas.Include(T => T.EMailData).ToList())
                        {
                            eMail.GUID = newGUID;
                        }

                        Context.SaveChanges();
                    }


                }
                catch (Exception ex)
                {
                    trace.Error(ex);
                }

            }
        }

        public void Update(Struct_Conversation Conversation,
                           MimeMessage MimeMessage,
                           IEnumerable<Struct_Comment> comments,
                           WorkingState State)
        {
            // Uses ServerTime.Now as Start here, and again as StopTime through the next overload.
            Update(Conversation, MimeMessage, comments, ServerTime.Now, State);
        }

        public void Update(Struct_Conversation Conversation,
                           MimeMessage MimeMessage,
                           IEnumerable<Struct_Comment> comments,
                           DateTime Start,
                           WorkingState State)
        {
            // Fills StopTime with ServerTime.Now and forwards to the private Update.
            Update(Conversation, MimeMessage, comments, Start,  ServerTime.Now, State);
        }


        /// <summary>
        /// Rewrites the entries of the conversation's GUID that are not yet Processed. Entries in
        /// Draft, Park or Review, or any entry of a manually created conversation, are edited in
        /// place. Any other entry is marked Processed, a new entry is added for the message, and
        /// SetStateByGUID then moves the GUID's Incoming, Park and Draft entries to State.
        /// </summary>
        void Update(Struct_Conversation Conversation,
                           MimeMessage MimeMessage,
                           IEnumerable<Struct_Comment> comments,
                           DateTime Start,                          
                           DateTime StopTime,
                           WorkingState State)
        {

            lock (LockObject)
            {
                try
                {
                    trace.Verbose("Update EMailData based on conversation ", MimeMessage.MessageId);
                    using (TicketContext context = _ticketContextFactory())
                    {
                        String AgentID = string.Empty;
                        String AgentName = string.Empty;
                        Int32 SkillID = 0;
                        Int32 LanguageID = 0;

                        // Plain text and preview are derived the same way Add derives them.
                        String PlainText = Helper.GetPlainText(MimeMessage.HtmlBody);
                        if (String.IsNullOrEmpty(PlainText))
                        {
                            PlainText = MimeMessage.TextBody;
                        }

                        String PlainTextView = GetPreviewText(PlainText);

                        // The agent from the last Drafted entry in the conversation
                        // history takes precedence. After that comes the current agent, then the
                        // previous agent. If none of these is set, AgentID stays empty and the
                        // stored agent is kept.
                        if (Conversation.pastStates.Any(ConversationState.Drafted))
                        {
                            Struct_Agent conversationAgent = null;
                            conversationAgent = Conversation.pastStates.All(ConversationState.Drafted).LastOrDefault().Agent;

                            AgentID = conversationAgent.ID.ToString();
                            AgentName = conversationAgent.Name;
                        }
                        else
                        if (Conversation.Agent != null)
                        {
                            AgentID = Conversation.Agent.ID.ToString();
                            AgentName = Conversation.Agent.Name;
                        }
                        else
                        if (Conversation.PreviousAgent != null)
                        {
                            AgentID = Conversation.PreviousAgent.ID.ToString();
                            AgentName = Conversation.PreviousAgent.Name;
                        }

                        // SkillID and LanguageID follow Add's rules, and a 0 here later means
                        // "keep the stored value".
                        if (Conversation.ACD != null)
                        {
                            SkillID = Conversation.ACD.ID;
                        }
                        else if (Conversation.Campaign != null)
                        {
                            SkillID = Conversation.Campaign.ID;
                        }

                        if (Conversation.Language != null)
                        {
                            LanguageID = Conversation.LanguageID;
                        }

                        // Serialized before the loop, so every entry edited below gets the same
                        // bytes and size.
                        Byte[] MessageData = MimeMessage.ToByteArray();
                        // Processed entries are excluded, so an entry closed earlier is never
                        // edited again.
                        IQueryable<EMail> MessageDatas =
                                    context.EMail.
                                        Where(EMail => EMail.GUID == Conversation.GUID.ToString()
                                                        && EMail.State != WorkingState.Processed);

                        // ToList loads the entries first, so rows that Add inserts during the loop
                        // are not visited by it.
                        foreach (EMail eMail in MessageDatas.Include(T => T.EMailData).Include(T => T.Comments).ToList())
                        {
                            // The non-short-circuit | evaluates all four conditions, which gives
                            // the same result as || here because none of them has side effects.
                            if (eMail.State == WorkingState.Draft |
                                eMail.State == WorkingState.Park |
                                eMail.State == WorkingState.Review|
                                Conversation.IsManuallyCreated)
                            {
                                // Empty or zero new values keep the stored ones; this holds for
                                // agent, size, skill, language, State 0, subject, preview, raw
                                // data and full plain text. Start and End are the only fields that
                                // are always overwritten.
                                eMail.AgentID = String.IsNullOrEmpty(AgentID) ? eMail.AgentID : AgentID;
                                eMail.AgentName = String.IsNullOrEmpty(AgentName) ? eMail.AgentName : AgentName;

                                eMail.EMailSize = ((MessageData == null) || (MessageData.Length == 0) ? eMail.EMailSize : MessageData.Length);
                                eMail.End = StopTime;
                                eMail.Start = Start;

                                eMail.SkillID = SkillID == 0 ? eMail.SkillID : SkillID;
                                eMail.LanguageID = LanguageID == 0 ? eMail.LanguageID : LanguageID;
                                eMail.State = State == 0 ? eMail.State : State;
                                eMail.Subject = ((MimeMessage != null) && !String.IsNullOrEmpty(MimeMessage.Subject) ? MimeMessage.Subject : eMail.Subject);
                                eMail.PlainText = string.IsNullOrEmpty(PlainTextView) ? eMail.PlainText : PlainTextView;
                                eMail.EMailData.Data = ((MessageData == null) || (MessageData.Length == 0) ? eMail.EMailData.Data : MessageData);
                                eMail.EMailData.PlainText = string.IsNullOrEmpty(PlainText) ? eMail.EMailData.PlainText : PlainText;

                                // The comment list is replaced as a whole by copies of the given
                                // comments; a null sequence leaves the entry with an empty list.
                                List<EMailComment> temp = new List<EMailComment>();
                                if (comments != null)
                                {
                                    foreach (Struct_Comment comment in comments)
                                    {
                                        EMailComment mailComment = new EMailComment()
                                        {
                                            AgentName = comment.AgentName,
                                            Comment = comment.Comment,
                                            CommentDate = comment.CommentDate,
                                            Length = comment.Length,
                                            Start = comment.Start
                                        };

                                        temp.Add(mailComment);
                                    }
                                }
                                eMail.Comments = temp;
                            }
                            else
                            {
                                // The entry is closed here, and the SaveChanges after the loop
                                // persists that change.
                                eMail.State = WorkingState.Processed;

                                // Add uses its own context and saves immediately. This thread
                                // already holds the lock, so Add re-enters it without blocking.
                                // Every entry that reaches this branch triggers one more Add, so
                                // two such entries create two new rows.
                                Add(Conversation, 
                                    MimeMessage,
                                    comments,
                                    Start,
                                    StopTime);

                                // SetStateByGUID also uses its own context and sets State on the
                                // GUID's Incoming, Park and Draft entries on this channel,
                                // including the row Add just inserted as Incoming. The outer
                                // SaveChanges runs afterwards and writes Processed for the entry
                                // marked above.
                                SetStateByGUID(Conversation.GUID, State, Conversation.ChannelType);

                            }
                        }


                        // Writes the in-place edits and the Processed markers made in this
                        // context.
                        context.SaveChanges();
                    }

            
                }
                catch (Exception ex)
                {
                    // Failures are only traced; the caller receives no signal.
                    trace.Error(ex);
                }
            }
        }

        /// <summary>
        /// Returns the entries of one ticket on one channel with their Ticket loaded, in no defined
        /// order. A null TicketID or a caught failure gives an empty list.
        /// </summary>
        public IEnumerable<EMail> GetTicketMessagesByTicketID(Int32? TicketID, ChannelType ChannelType)  
        {
            IQueryable<EMail> Query;

            if (TicketID != null)
            {
               
                try
                {
                    trace.Verbose("Get TicketMessages by TicketID ", TicketID);

                    using (TicketContext Context = _ticketContextFactory())
                    {
                        Query = Context.EMail.Where(EMail => EMail.TicketID == Convert.ToInt32(TicketID)).Where(EMail => EMail.ChannelType == ChannelType);


                        return Query.Include(T => T.Ticket).ToList();
                    }


                }
                catch (Exception ex)
                {
                    trace.Error(ex);
                }
            }
            return new List<EMail>();
        }

        public IEnumerable<EMail> GetTicketMessagesByGUID(String GUID,
                                                          ChannelType ChannelType,
                                                          IEnumerable<WorkingState> States)
        {
            // An empty GUID returns an empty list at once. Otherwise the GUID and the single
            // channel go to the private overload with no ticket, skill, language, agent, time or
            // sender filter; null States means no state filter.
            if (!String.IsNullOrEmpty(GUID))
                return GetTicketMessages(GUID,
                                         new ChannelType[] { ChannelType },
                                         null,
                                         null,
                                         null,
                                         Convert.ToDateTime(null),
                                         Convert.ToDateTime(null),
                                         null,
                                         States,
                                         null);
            else return new List<EMail>();
        }

        /// <summary>
        /// Orders by Start descending, so this returns the message with the latest Start for the
        /// ticket, or null.
        /// </summary>
        public EMail GetLastTicketMessageByTicketID(Int32 TicketID, ChannelType ChannelType)
        {
            try
            {
                trace.Verbose("Get latest TicketMessage by TicketID ", TicketID);
                using (TicketContext Context = _ticketContextFactory())
                {
                    IOrderedQueryable<EMail> Query = Context.EMail.Where(EMail => EMail.TicketID == TicketID).Where(EMail => EMail.ChannelType == ChannelType).OrderByDescending(EMail => EMail.Start);
                    List<EMail> result = Query.Include(T => T.Ticket).ToList();

                    return result.FirstOrDefault();
                }
            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            // null is returned both when there is no match and after a caught failure.
            return null;
        }

        // Ticket
        public IEnumerable<Ticket> GetTickets(
                                      ChannelType ChannelType,
                                      String GUID)
        {
            // Filters by one channel and the GUID; the DateTime.MinValue bounds and null lists
            // turn every other filter off.
            return GetTickets(new ChannelType[] { ChannelType },
                               GUID,
                               null,
                               null,
                               null,
                               Convert.ToDateTime(null),
                               Convert.ToDateTime(null),
                               null,
                               null);
        }

        public IEnumerable<Ticket> GetTickets(
                                      ChannelType ChannelType)
        {
            // The empty GUID means GetQuery applies no GUID filter, so tickets are collected from
            // all entries on the channel, within the MaxLoadValues cap.
            return GetTickets(new ChannelType[] { ChannelType },
                               string.Empty,
                               null,
                               null,
                               null,
                               Convert.ToDateTime(null),
                               Convert.ToDateTime(null),
                               null,
                               null);
        }


        /// <summary>
        /// Collects the distinct tickets of the matching entries, ordered by where each ticket's
        /// newest entry appears. Unless senders are given, only the newest Helper.MaxLoadValues
        /// entries are considered, so a ticket whose entries all fall outside that window is not
        /// listed. A failure gives an empty list.
        /// </summary>
        public IEnumerable<Ticket> GetTickets(
                                      IEnumerable<ChannelType> ChannelTypes,
                                      String GUID,
                                      IEnumerable<Struct_Skill> Skills,
                                      IEnumerable<Struct_Language> Languages,
                                      IEnumerable<Struct_Agent> Agents,
                                      DateTime LowerTimeBound,
                                      DateTime UpperTimeBound,
                                      IEnumerable<String> Senders,
                                      IEnumerable<WorkingState> WorkingStates)

        {
            List<Ticket> Result;
            IQueryable<EMail> Query;

            try
            {
                trace.Verbose("Get all Tickets");

                Result = new List<Ticket>();
                using (TicketContext Context = _ticketContextFactory())
                {
                    // The struct collections are reduced to ID lists here: skills and languages to
                    // integers, and agents to strings for the AgentID comparison.
                    Query = GetQuery(
                                  null,
                                  GUID,
                                  null,
                                  ChannelTypes,
                                  Skills.ToIDList(),
                                  Languages.ToIDList(),
                                  Agents.ToIDStringList(),
                                  LowerTimeBound,
                                  UpperTimeBound,
                                  Senders,
                                  WorkingStates,
                                  Context);

                    foreach (EMail Entry in Query.Include(T => T.Ticket).ToList())
                    {
                        // Result.Contains relies on entries of the same ticket sharing one Ticket
                        // instance. A single tracking query in EF Core provides that through
                        // identity resolution, unless Ticket defines its own equality.
                        if (Entry.Ticket != null && !Result.Contains(Entry.Ticket))
                        {
                            Result.Add(Entry.Ticket);
                        }
                    }

                    return Result;
                }
            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            return new List<Ticket>();
        }


        public IEnumerable<Ticket> GetTicketReplies(
                                      ChannelType ChannelType,
                                      String ReplyToConversationID)
        {

            // Single-channel form: finds the tickets whose entries reply to the given message ID.
            return GetTicketReplies(new ChannelType[] { ChannelType },
                                     ReplyToConversationID,
                                     null,
                                     null,
                                     null,
                                     Convert.ToDateTime(null),
                                     Convert.ToDateTime(null),
                                     null,
                                     null);

        }

        public IEnumerable<Ticket> GetTicketReplies(
                                       IEnumerable<ChannelType> ChannelTypes,
                                       String ReplyToConversationID,
                                       IEnumerable<Struct_Skill> Skills,
                                       IEnumerable<Struct_Language> Languages,
                                       IEnumerable<Struct_Agent> Agents,
                                       DateTime LowerTimeBound,
                                       DateTime UpperTimeBound,
                                       IEnumerable<String> Senders,
                                       IEnumerable<WorkingState> WorkingStates)
        {
            List<Ticket> Result;
            IQueryable<EMail> Query;

            try
            {
                trace.Verbose("Get all Ticket Replies");

                // The ID is normalized with CleanMimeMessageID before the comparison, the same
                // normalization GetTicketByReplyConversationID applies.
                ReplyToConversationID = ReplyToConversationID.CleanMimeMessageID();

                Result = new List<Ticket>();
                using (TicketContext Context = _ticketContextFactory())
                {
                    // GUID is null here, so only the reply ID and the listed filters apply.
                    Query = GetQuery(
                                   null,
                                   null,
                                   ReplyToConversationID,
                                   ChannelTypes,
                                   Skills.ToIDList(),
                                   Languages.ToIDList(),
                                   Agents.ToIDStringList(),
                                   LowerTimeBound,
                                   UpperTimeBound,
                                   Senders,
                                   WorkingStates,
                                   Context);

                    foreach (EMail Entry in Query.Include(T => T.Ticket).ToList())
                    {
                        // Duplicate tickets are dropped the same way as in GetTickets.
                        if (Entry.Ticket != null && !Result.Contains(Entry.Ticket))
                        {
                            Result.Add(Entry.Ticket);
                        }
                    }

                    return Result;
                }
            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            return new List<Ticket>();
        }

        public IEnumerable<EMail> GetTicketMessages(ChannelType channelType,
                                                   IEnumerable<Struct_Skill> Skills,
                                                   IEnumerable<Struct_Language> Languages,
                                                   IEnumerable<Struct_Agent> Agents,
                                                   DateTime LowerTimeBound,
                                                   DateTime UpperTimeBound,
                                                   IEnumerable<String> Sender,
                                                   IEnumerable<WorkingState> States)
        {
            try
            {
                // Wraps the single channel in an array and forwards to the list overload.
                return GetTicketMessages(
                                    new ChannelType[] { channelType },
                                    Skills,
                                    Languages,
                                    Agents,
                                    LowerTimeBound,
                                    UpperTimeBound,
                                    Sender,
                                    States);
            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            return null;

        }

        public IEnumerable<EMail> GetTicketMessages(IEnumerable<ChannelType> ChannelTypes,
                                                   IEnumerable<Struct_Skill> Skills,
                                                   IEnumerable<Struct_Language> Languages,
                                                   IEnumerable<Struct_Agent> Agents,
                                                   DateTime LowerTimeBound,
                                                   DateTime UpperTimeBound,
                                                   IEnumerable<String> Sender,
                                                   IEnumerable<WorkingState> States)
        {
            try
            {
                trace.Verbose("Get Tickets ");

                // Forwards with an empty GUID and no ticket ID, so only the given filters apply;
                // null is returned only after a caught exception.
                return GetTicketMessages(
                                    string.Empty,
                                    ChannelTypes,
                                    Skills,
                                    Languages,
                                    Agents,
                                    LowerTimeBound,
                                    UpperTimeBound,
                                    Sender,
                                    States,
                                    null);

            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            return null;

        }


        /// <summary>
        /// Turns the optional ticket ID into a one-element list or null, because GetQuery skips the
        /// ticket filter only for null and an empty list would match nothing. It then converts the
        /// struct lists to ID lists.
        /// </summary>
        IEnumerable<EMail> GetTicketMessages(
                                    String GUID,
                                    IEnumerable<ChannelType> ChannelTypes,
                                    IEnumerable<Struct_Skill> Skills,
                                    IEnumerable<Struct_Language> Languages,
                                    IEnumerable<Struct_Agent> Agents,
                                    DateTime LowerTimeBound,
                                    DateTime UpperTimeBound,
                                    IEnumerable<String> Senders,
                                    IEnumerable<WorkingState> WorkingStates,
                                    Int32? ticketID)
        {
            List<Int32> ticketIDs = new List<int>();

            if(ticketID.HasValue)
            {
                ticketIDs.Add(Convert.ToInt32(ticketID));
            }
            else
            {
                ticketIDs = null;
            }

            return GetTicketMessages(
                                ticketIDs,
                                GUID,
                                ChannelTypes,
                                Skills.ToIDList(),
                                Languages.ToIDList(),
                                Agents.ToIDStringList(),
                                LowerTimeBound,
                                UpperTimeBound,
                                Senders,
                                WorkingStates);
        }

        public IEnumerable<EMail> GetTicketMessages(
                                      IEnumerable<Int32> TicketIDs,
                                      String GUID,
                                      IEnumerable<ChannelType> ChannelTypes,
                                      IEnumerable<Int32> Skills,
                                      IEnumerable<Int32> Languages,
                                      IEnumerable<Int64> Agents,
                                      DateTime LowerTimeBound,
                                      DateTime UpperTimeBound,
                                      IEnumerable<String> Senders,
                                      IEnumerable<WorkingState> WorkingStates)
        {
            //Traverse list of long IDs into string
            return GetTicketMessages(
                                TicketIDs,
                                GUID,
                                ChannelTypes,
                                Skills,
                                Languages,
                                Agents.ToIDStringList(),
                                LowerTimeBound,
                                UpperTimeBound,
                                Senders,
                                WorkingStates);
        }

        /// <summary>
        /// End of the message chain. It runs GetQuery on a new context and loads each entry with
        /// its Ticket and Comments before that context is disposed; EMailData is not included. A
        /// failure gives an empty list.
        /// </summary>
        public IEnumerable<EMail> GetTicketMessages(
                                      IEnumerable<Int32> TicketIDs,
                                      String GUID,
                                      IEnumerable<ChannelType> ChannelTypes,
                                      IEnumerable<Int32> Skills,
                                      IEnumerable<Int32> Languages,
                                      IEnumerable<string> Agents,
                                      DateTime LowerTimeBound,
                                      DateTime UpperTimeBound,
                                      IEnumerable<String> Senders,
                                      IEnumerable<WorkingState> WorkingStates)
        {
            List<EMail> Result;
            IQueryable<EMail> Query;

            try
            {
                trace.Verbose("Get Tickets ");

                Result = new List<EMail>();
                using (TicketContext Context = _ticketContextFactory())
                {
                    Query = GetQuery(
                                  TicketIDs,
                                  GUID,
                                  null,
                                  ChannelTypes,
                                  Skills,
                                  Languages,
                                  Agents,
                                  LowerTimeBound,
                                  UpperTimeBound,
                                  Senders,
                                  WorkingStates,
                                  Context);

                    Result.AddRange(Query.Include(T => T.Ticket).Include(T => T.Comments).ToList());

                    return Result;
                }
            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            return new List<EMail>();
        }

        public IEnumerable<EMail> GetTicketMessages()
        {
            // Every filter is off, so GetQuery returns the newest Helper.MaxLoadValues entries
            // across all channels and states.
            return GetTicketMessages(null,
                                     null,
                                     null,
                                     null,
                                     Convert.ToDateTime(null),
                                     Convert.ToDateTime(null),
                                     null,
                                     null);
        }

        public IEnumerable<EMail> GetTicketMessages(
                                     IEnumerable<ChannelType> ChannelTypes)
        {
            // Only the channel filter applies, and a null or empty list means all channels.
            return GetTicketMessages(ChannelTypes,
                                     null,
                                     null,
                                     null,
                                     Convert.ToDateTime(null),
                                     Convert.ToDateTime(null),
                                     null,
                                     null);
        }

        public IEnumerable<EMail> GetTicketMessages(ChannelType channelType)
        {
            // Single-channel form of the overload above.
            return GetTicketMessages(channelType,
                                     null,
                                     null,
                                     null,
                                     Convert.ToDateTime(null),
                                     Convert.ToDateTime(null),
                                     null,
                                     null);
        }

        public IEnumerable<EMail> GetTicketMessages(IEnumerable<ChannelType> ChannelTypes,
                                                    WorkingState state)
        {
            // Wraps the one state in an array, so only entries in that state on the given channels
            // are returned.
            return GetTicketMessages(ChannelTypes,
                                     null,
                                     null,
                                     null,
                                     Convert.ToDateTime(null),
                                     Convert.ToDateTime(null),
                                     null,
                                     new WorkingState[] { state });
        }

        public IEnumerable<EMail> GetTicketMessages(IEnumerable<ChannelType> ChannelTypes,
                                           IEnumerable<WorkingState> States)
        {
            // Filters by channel and by any of the given states.
            return GetTicketMessages(ChannelTypes,
                                     null,
                                     null,
                                     null,
                                     Convert.ToDateTime(null),
                                     Convert.ToDateTime(null),
                                     null,
                                     States);
        }
        public IEnumerable<EMail> GetTicketMessages(ChannelType channelType,
                                   WorkingState state)
        {
            // One channel and one state, each wrapped in an array.
            return GetTicketMessages(channelType,
                                     null,
                                     null,
                                     null,
                                     Convert.ToDateTime(null),
                                     Convert.ToDateTime(null),
                                     null,
                                     new WorkingState[] { state });
        }

        public IEnumerable<EMail> GetTicketMessages(String Sender,
                                                    ChannelType ChannelType)
        {
            // A single sender becomes a one-element list, which switches GetQuery to the raw SQL
            // LIKE path and lifts the MaxLoadValues cap.
            return GetTicketMessages(ChannelType,
                                     null,
                                     null,
                                     null,
                                     Convert.ToDateTime(null),
                                     Convert.ToDateTime(null),
                                     new string[] { Sender },
                                     null);
        }


        public IEnumerable<EMail> GetTicketMessages(DateTime LowerTimeBound, ChannelType ChannelType)
        {

            // Only a lower bound applies: entries whose Start is at or after LowerTimeBound.
            return GetTicketMessages(ChannelType,
                                     null,
                                     null,
                                     null,
                                     LowerTimeBound,
                                     Convert.ToDateTime(null),
                                     null,
                                     null);
        }

        public IEnumerable<EMail> GetTicketMessages(DateTime LowerTimeBound, DateTime UpperTimeBound, ChannelType ChannelType)
        {

            // Start must lie between the bounds, with the lower bound inclusive and the upper
            // bound exclusive.
            return GetTicketMessages(ChannelType,
                                     null,
                                     null,
                                     null,
                                     LowerTimeBound,
                                     UpperTimeBound,
                                     null,
                                     null);
        }

        public IEnumerable<EMail> GetTicketMessages(DateTime LowerTimeBound, String Sender, ChannelType ChannelType)
        {
            // Combines the lower bound with one sender; as with any sender filter, the results are
            // not capped.
            return GetTicketMessages(ChannelType,
                                     null,
                                     null,
                                     null,
                                     LowerTimeBound,
                                     Convert.ToDateTime(null),
                                     new string[] { Sender },
                                     null);
        }

        public IEnumerable<EMail> GetTicketMessages(DateTime LowerTimeBound, DateTime UpperTimeBound, String Sender, ChannelType ChannelType)
        {

            // Both time bounds plus one sender, uncapped because a sender is given.
            return GetTicketMessages(ChannelType,
                                     null,
                                     null,
                                     null,
                                     LowerTimeBound,
                                     UpperTimeBound,
                                     new string[] { Sender },
                                     null);
        }

        public IEnumerable<EMail> GetTicketReplyMessages(
                                                        ChannelType channelType,
                                                        IEnumerable<Struct_Skill> Skills,
                                                        IEnumerable<Struct_Language> Languages,
                                                        IEnumerable<Struct_Agent> Agents,
                                                        DateTime LowerTimeBound,
                                                        DateTime UpperTimeBound,
                                                        IEnumerable<String> Sender,
                                                        IEnumerable<WorkingState> States)
        {
            try
            {
                // Single-channel entry point into the reply chain.
                return GetTicketReplyMessages(
                                    new ChannelType[] { channelType },
                                    Skills,
                                    Languages,
                                    Agents,
                                    LowerTimeBound,
                                    UpperTimeBound,
                                    Sender,
                                    States);
            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            return null;
        }

        public IEnumerable<EMail> GetTicketReplyMessages(IEnumerable<ChannelType> ChannelTypes,
                                             IEnumerable<Struct_Skill> Skills,
                                             IEnumerable<Struct_Language> Languages,
                                             IEnumerable<Struct_Agent> Agents,
                                             DateTime LowerTimeBound,
                                             DateTime UpperTimeBound,
                                             IEnumerable<String> Sender,
                                             IEnumerable<WorkingState> States)
        {
            try
            {
                trace.Verbose("Get TicketReplys ");
                // Forwards with an empty reply ID, together with the given filters.
                return GetTicketReplyMessages(string.Empty,
                                            ChannelTypes,
                                            Skills,
                                            Languages,
                                            Agents,
                                            LowerTimeBound,
                                            UpperTimeBound,
                                            Sender,
                                            States);


            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            return null;

        }

        /// <summary>
        /// Returns the entries that reply to the given message ID with their Ticket loaded, newest
        /// Start first. Unlike GetTicketReplies, it returns the entries themselves rather than
        /// distinct tickets. A failure gives an empty list.
        /// </summary>
        public IEnumerable<EMail> GetTicketReplyMessages(
                                       string ReplyToConversationID,
                                       IEnumerable<ChannelType> ChannelTypes,
                                       IEnumerable<Struct_Skill> Skills,
                                       IEnumerable<Struct_Language> Languages,
                                       IEnumerable<Struct_Agent> Agents,
                                       DateTime LowerTimeBound,
                                       DateTime UpperTimeBound,
                                       IEnumerable<String> Senders,
                                       IEnumerable<WorkingState> WorkingStates)
        {
            List<EMail> Result;
            IQueryable<EMail> Query;

            try
            {
                trace.Verbose("Get TicketReplys ");

                ReplyToConversationID = ReplyToConversationID.CleanMimeMessageID();

                using (TicketContext context = _ticketContextFactory())
                {

                    Result = new List<EMail>();

                    using (TicketContext Context = _ticketContextFactory())
                    {
                        Query = null;
                        Query = GetQuery(
                                      null,
                                      null,
                                      ReplyToConversationID,
                                      ChannelTypes,
                                      Skills.ToIDList(),
                                      Languages.ToIDList(),
                                      Agents.ToIDStringList(),
                                      LowerTimeBound,
                                      UpperTimeBound,
                                      Senders,
                                      WorkingStates,
                                      Context);

                        // Enumerated inside the inner using, so the query runs while its context
                        // is still open.
                        Result.AddRange(Query.Include(T => T.Ticket).ToList());

                        return Result;
                    }


                }
            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            return new List<EMail>();
        }

        public IEnumerable<EMailData> GetTicketMessageData(ChannelType channelType,
                                                   IEnumerable<Struct_Skill> Skills,
                                                   IEnumerable<Struct_Language> Languages,
                                                   IEnumerable<Struct_Agent> Agents,
                                                   DateTime LowerTimeBound,
                                                   DateTime UpperTimeBound,
                                                   IEnumerable<String> Sender,
                                                   IEnumerable<WorkingState> States)
        {
            try
            {
                // Wraps the single channel in an array and forwards to the list overload.
                return GetTicketMessageData(new ChannelType[] { channelType },
                                    Skills,
                                    Languages,
                                    Agents,
                                    LowerTimeBound,
                                    UpperTimeBound,
                                    Sender,
                                    States);
            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            return null;

        }

        public IEnumerable<EMailData> GetTicketMessageData(IEnumerable<ChannelType> ChannelTypes,
                                   IEnumerable<Struct_Skill> Skills,
                                   IEnumerable<Struct_Language> Languages,
                                   IEnumerable<Struct_Agent> Agents,
                                   DateTime LowerTimeBound,
                                   DateTime UpperTimeBound,
                                   IEnumerable<String> Sender,
                                   IEnumerable<WorkingState> States)
        {

            try
            {
                trace.Verbose("Get Tickets ");

                // Forwards with an empty GUID, so GetQuery applies no GUID filter.
                return GetTicketMessageData(string.Empty,
                                            ChannelTypes,
                                            Skills,
                                            Languages,
                                            Agents,
                                            LowerTimeBound,
                                            UpperTimeBound,
                                            Sender,
                                            States);


            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            return null;
        }

        /// <summary>
        /// Loads the matching entries with Ticket, EMailData and Comments, then returns only each
        /// entry's EMailData, keeping the newest-first order. The list holds one item per matched
        /// entry, and a failure gives an empty list.
        /// </summary>
        IEnumerable<EMailData> GetTicketMessageData(
                                        String GUID,
                                        IEnumerable<ChannelType> ChannelTypes,
                                        IEnumerable<Struct_Skill> Skills,
                                        IEnumerable<Struct_Language> Languages,
                                        IEnumerable<Struct_Agent> Agents,
                                        DateTime LowerTimeBound,
                                        DateTime UpperTimeBound,
                                        IEnumerable<String> Senders,
                                        IEnumerable<WorkingState> WorkingStates)
        {
            List<EMail> MessageDatas;
            IQueryable<EMail> Query;
            List<EMailData> data;

            try
            {
                trace.Verbose("Get Ticket MessageData ");

                MessageDatas = new List<EMail>();
                using (TicketContext Context = _ticketContextFactory())
                {
                    Query = null;
                    Query = GetQuery(null,
                                  GUID,
                                  null,
                                  ChannelTypes,
                                  Skills.ToIDList(),
                                  Languages.ToIDList(),
                                  Agents.ToIDStringList(),
                                  LowerTimeBound,
                                  UpperTimeBound,
                                  Senders,
                                  WorkingStates,
                                  Context);

                    MessageDatas.AddRange(Query.Include(T => T.Ticket).Include(T => T.EMailData).Include(T => T.Comments).ToList());

                    data = new List<EMailData>();
                    foreach(var mess in MessageDatas)
                    {
                        // Each item is the loaded navigation, so its EMail reference points back
                        // to the entry loaded in the same query.
                        data.Add(mess.EMailData);
                    }
                    return data;
                }
            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            return new List<EMailData>();
        }

        public IEnumerable<EMailData> GetTicketMessageData(
                                 String GUID)
        {
            // GUID only: all channels, states and times.
            return GetTicketMessageData(GUID,
                                        null,
                                        null,
                                        null,
                                        null,
                                        Convert.ToDateTime(null),
                                        Convert.ToDateTime(null),
                                        null,
                                        null);
        }

        public IEnumerable<EMailData> GetTicketMessageData(
                                 IEnumerable<ChannelType> ChannelTypes,
                                 String GUID)

        {
            // The GUID restricted to the given channels.
            return GetTicketMessageData(GUID,
                                        ChannelTypes,
                                        null,
                                        null,
                                        null,
                                        Convert.ToDateTime(null),
                                        Convert.ToDateTime(null),
                                        null,
                                        null);
        }

        public IEnumerable<EMailData> GetTicketMessageData(
                                 ChannelType channelType,
                                 String GUID)

        {
            // The GUID on a single channel.
            return GetTicketMessageData(GUID,
                                       new ChannelType[] { channelType },
                                        null,
                                        null,
                                        null,
                                        Convert.ToDateTime(null),
                                        Convert.ToDateTime(null),
                                        null,
                                        null);
        }

        public IEnumerable<EMailData> GetTicketMessageData(
                                 ChannelType channelType,
                                 IEnumerable<WorkingState> States,
                                 String GUID)

        {
            // The GUID on a single channel, further restricted to the given states.
            return GetTicketMessageData(GUID,
                                       new ChannelType[] { channelType },
                                        null,
                                        null,
                                        null,
                                        Convert.ToDateTime(null),
                                        Convert.ToDateTime(null),
                                        null,
                                        States);
        }

        public IEnumerable<EMailData> GetTicketMessageData(
                                     ChannelType channelType)
        {

            // All data on one channel, capped like any query without senders.
            return GetTicketMessageData(channelType,
                                        null,
                                        null,
                                        null,
                                        Convert.ToDateTime(null),
                                        Convert.ToDateTime(null),
                                        null,
                                        null);
        }

        /// <summary>
        /// Moves the GUID's entries on one channel to State, but only those currently Incoming,
        /// Park or Draft; Review and Processed entries keep their state. An empty GUID does
        /// nothing.
        /// </summary>
        public void SetStateByGUID(String GUID, WorkingState State, ChannelType ChannelType)
        {
            lock (LockObject)
            {
                try
                {
                    if (!String.IsNullOrEmpty(GUID))
                    {

                        trace.Verbose("Set State by GUID ", GUID, State);
                        {
                            using (TicketContext context = _ticketContextFactory())
                            {
                                IQueryable<EMail> query = context.EMail.Include(T => T.Ticket)
                                        .Where(EMail => EMail.GUID == GUID.ToString())
                                        .Where(EMail => EMail.ChannelType == ChannelType)
                                        .Where(EMail => (EMail.State == WorkingState.Incoming || EMail.State == WorkingState.Park || EMail.State == WorkingState.Draft));

                                // The entries are loaded first, then changed and written in a
                                // single SaveChanges.
                                List<EMail> Result = query.ToList();

                                foreach (EMail Entry in Result)
                                {

                                    Entry.State = State;
                                }
                                context.SaveChanges();
                            }

                        }
                    }
                }
                catch (Exception ex)
                {
                    trace.Error(ex);
                }
            }
        }

        /// <summary>
        /// Removes all entries with the GUID on one channel in one save, whatever their state; an
        /// empty GUID does nothing.
        /// </summary>
        public void DeleteTicketMessageByGUID(String GUID, ChannelType ChannelType)
        {
            lock (LockObject)
            {
                try
                {
                    if (!String.IsNullOrEmpty(GUID))
                    {
                        trace.Verbose("Delete TicketMessage by GUID ", GUID);

                        using (TicketContext Context = _ticketContextFactory())
                        {
                            List<EMail> Entries = Context.EMail.Include(T => T.Ticket).Where(T => (T.ChannelType == ChannelType) && (T.GUID == GUID.ToString())).ToList();

                            foreach (EMail Entry in Entries)
                            {
                                Context.EMail.Remove(Entry);
                            }

                            Context.SaveChanges();

                           
                        }
                    }
                }
                catch (Exception ex)
                {
                    trace.Error(ex);
                }
            }
        }

        public void DeleteTicketMessageByGUID(String GUID)
        {
            // Same as the overload above, but across all channels.
            lock (LockObject)
            {
                try
                {

                    if (!String.IsNullOrEmpty(GUID))
                    {
                        trace.Verbose("Delete TicketMessage by GUID ", GUID);

                        using (TicketContext Context = _ticketContextFactory())
                        {
                            List<EMail> Entries = Context.EMail.Include(T => T.Ticket).Where(T => T.GUID == GUID.ToString()).ToList();

                            foreach (EMail Entry in Entries)
                            {
                                Context.EMail.Remove(Entry);
                            }

                            Context.SaveChanges();

                           
                        }
                    }
                }
                catch (Exception ex)
                {
                    trace.Error(ex);
                }
            }
        }

        /// <summary>
        /// Finds the ticket of the stored message whose ConversationID equals the normalized reply
        /// ID. An empty ID, no match or a query error all give null.
        /// </summary>
        Ticket GetTicketByReplyConversationID(String ReplyToConversationID)
        {
            EMail Last;

            using (TicketContext context = _ticketContextFactory())
            {
                if (!String.IsNullOrEmpty(ReplyToConversationID))
                {
                    Last = null;
                    try
                    {
                        // There is no ordering, so when several rows share the ID, FirstOrDefault
                        // takes whichever the database returns first.
                        Last = context.EMail.Where(T => T.ConversationID == ReplyToConversationID.CleanMimeMessageID()).Include(T => T.Ticket).FirstOrDefault();
                    }
                    catch (Exception) {; }


                    if (Last != null)
                        return Last.Ticket;
                }
            }
            return null;
        }

        #endregion

        #region Static
        /// <summary>
        /// Converts HTML or text to plain text and shortens it to Settings.PreviewSize characters.
        /// With a size of 200, for example, a 500-character text keeps its first 200 characters and
        /// a 150-character text is kept whole.
        /// </summary>
        internal static String GetPreviewText(String Text)
        {
            Text = Helper.GetPlainText(Text);

            // IsNullOrWhiteSpace also covers null and empty, so null, empty and whitespace-only
            // input all yield String.Empty.
            if (!String.IsNullOrEmpty(Text) && !String.IsNullOrWhiteSpace(Text))
            {
                String Result = String.Empty;

                if (Text.Length > Settings.PreviewSize)
                {
                    Result = Text.Substring(0, Settings.PreviewSize);
                }
                else
                {
                    Result = Text;
                }

                return Result;
            }

            return String.Empty;
        }
        #endregion
    }

}
