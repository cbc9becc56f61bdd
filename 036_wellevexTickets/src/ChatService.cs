/*
 * Stores and queries chat transcripts attached to support tickets through an Entity Framework
 * TicketContext, and blanks or masks sender fields for a given sender. Add resolves or creates the
 * ticket, then either inserts a new Chat row keyed by the conversation GUID or appends messages
 * and comments to the existing row. All read methods funnel through the private GetQuery filter
 * builder and differ only in which navigation properties they load. Each operation opens and
 * disposes its own context from the factory, and failures are traced and turned into null, zero or
 * no effect instead of being thrown. Only the three writing methods Add, Anonymize and Delete
 * share the instance lock.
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
    public class ChatService
    {
        /// <summary>
        /// Serializes Add, Anonymize and Delete on this instance, so only one of them reads and
        /// saves at a time; the query methods and DeleteChat do not take it.
        /// </summary>
        private object LockObject = new object();
        Trace trace = new Trace(TraceFacilities.DatabaseAccessTraceFacility, TraceSwitches.DatabaseAccessTraceSwitch, AssemblyChecker.GetAssemblyVersion());
        /// <summary>
        /// Gives the TicketHelperService that Add uses to find or create the ticket a chat belongs
        /// to.
        /// </summary>
        IFactory<TicketHelperService> _ticketHelperServiceFactory;
        /// <summary>
        /// Called once per operation to get a fresh context, which the caller disposes in a using
        /// block, so no tracked entities outlive a single call.
        /// </summary>
        Func<TicketContext> _ticketContextFactory;

        public ChatService(IFactory<TicketHelperService> ticketHelperServiceFactory, Func<TicketContext> ticketContextFactory) 
        {
            _ticketHelperServiceFactory = ticketHelperServiceFactory;
            _ticketContextFactory = ticketContextFactory;
        }

        /// <summary>
        /// Only feeds with at least one non-system message are stored; a null feed, or one with
        /// only system messages, does nothing. Any exception, including a failed save, is traced
        /// and swallowed, so the caller gets no signal of failure.
        /// </summary>
        public void Add(Struct_Conversation conversation, IEnumerable<ChatMessage> feed, IEnumerable<Struct_Comment> comments)
        {
            lock (LockObject)
            {
                try
                {
                    if (feed != null && feed.Where(C => C.ParticipantType != ParticipantType.System).Count() > 0)
                    {
                        trace.Verbose("Add or update ChatData based on conversation ", conversation, " Chat size:", feed.Count());
                        using (var TicketContext = _ticketContextFactory())
                        {
                            Ticket Ticket = null;
                            var ticketHelperService = _ticketHelperServiceFactory.GetInstance();
                            // A positive TicketID means the conversation is already linked to a
                            // ticket; zero or negative falls back to finding the ticket from the
                            // feed itself.
                            if (conversation.TicketID > 0)
                            {
                                Ticket = ticketHelperService.GetTicketByTicketID(conversation.TicketID);
                            }
                            else 
                            {
                                Ticket = ticketHelperService.GetTicketFromFeed(feed);
                                
                            }
                            // When neither lookup finds a ticket, a new one is created so every
                            // stored chat has a ticket.
                            if (Ticket == null)
                            {
                                Ticket = ticketHelperService.CreateNewTicket();
                            }
                            else 
                            {
                                trace.Verbose("Ticket found:", Ticket.TicketID);
                            }

                            if (Ticket != null) 
                            {
                                // Writes the resolved ticket's ID back onto the conversation
                                // object.
                                conversation.TicketID = Ticket.ID;

                                var Peer = conversation.Sender;

                                List<ChatData> ChatData = new List<ChatData>();
                                foreach (var Message in feed)
                                {
                                    // Messages with empty or null HTML are dropped, and system
                                    // messages are stored under the fixed peer name "System"
                                    // instead of their participant name.
                                    if (string.IsNullOrEmpty(Message.HtmlMessage) == false)
                                    {
                                        var Data = new ChatData
                                        {
                                            Message = Message.HtmlMessage,
                                            PlainText = Helper.GetPlainText(Message.HtmlMessage),
                                            ConversationID = conversation.ConversationID,
                                            PeerName = Message.ParticipantType == ParticipantType.System ? "System" : Message.ParticipantName,
                                            ParticipantType = Message.ParticipantType,
                                            Time = Message.Time,
                                            IntrusionMode = Message.IntrusionMode
                                        };
                                        ChatData.Add(Data);
                                    }
                                }

                                List<ChatComment> ChatComments = new List<ChatComment>();
                                foreach (var comment in comments)
                                {
                                    var Comment = new ChatComment
                                    {
                                        AgentName = comment.AgentName,
                                        Comment = comment.Comment,
                                        CommentDate = comment.CommentDate
                                    };

                                    ChatComments.Add(Comment);
                                }

                                // Looks the chat up by its GUID string with its messages and
                                // comments loaded, so the existing collections can be appended to
                                // below.
                                var DBChat = TicketContext.Chat
                                   .Include(C => C.ChatData)
                                   .Include(C => C.ChatComments)
                                   .Where(Entry => Entry.GUID == conversation.GUID.ToString()).FirstOrDefault();

                                if (DBChat == null)
                                {
                                    // Falls back to the previous agent when no agent is currently
                                    // set; with neither, the agent ID and name are stored as empty
                                    // strings.
                                    var agent = conversation.Agent == null ? conversation.PreviousAgent : conversation.Agent;

                                    DBChat = new Chat
                                    {
                                        GUID = conversation.GUID,
                                        ConversationID = conversation.ConversationID,
                                        ChannelType = conversation.ChannelType,
                                        End = ServerTime.Now,
                                        SenderName = Peer,
                                        Sender = Peer,
                                        Start = conversation.StartTime,
                                        SkillID = conversation.Skill.ID,
                                        LanguageID = conversation.LanguageID,
                                        AgentID = agent != null ? agent.ID.ToString() : string.Empty,
                                        AgentName = agent != null ? agent.Name : string.Empty,
                                        ChatData = ChatData,
                                        ChatComments = ChatComments,
                                        TicketID = Ticket.ID,
                                        PreviewText = GetPreviewText(feed)
                                    };

                                    TicketContext.Chat.Add(DBChat);
                                }
                                else
                                {
                                    // On an existing chat the new messages and comments are
                                    // appended, not merged, so each message passed in again on a
                                    // later call is stored again.
                                    DBChat.ChatData.AddRange(ChatData);
                                    DBChat.ChatComments.AddRange(ChatComments);
                                    TicketContext.ChatData.AddRange(ChatData);
                                }

                                TicketContext.SaveChanges();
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
        /// Finds chats whose Sender or SenderName equals the given sender exactly and replaces only
        /// the matching field with its AnonymizeRight result. Returns the number of rows
        /// SaveChanges reports, or zero if anything throws.
        /// </summary>
        public int Anonymize(string sender, short numberOfCharsToHide)
        {
            lock (LockObject)
            {
                try
                {
                    trace.Verbose("Delete personal data in conversations for sender", sender);
                    using (var TicketContext = _ticketContextFactory())
                    {
                        var Data = TicketContext.Chat.Where(Chat => Chat.Sender == sender || Chat.SenderName == sender);
                        foreach (Chat ConversationPeer in Data.Include(T => T.ChatData).ToList())
                        {
                            if (ConversationPeer.Sender == sender) ConversationPeer.Sender = ConversationPeer.Sender.AnonymizeRight(numberOfCharsToHide);
                            if (ConversationPeer.SenderName == sender) ConversationPeer.SenderName = ConversationPeer.SenderName.AnonymizeRight(numberOfCharsToHide);
                        }

                        return TicketContext.SaveChanges();
                    }
                }
                catch (Exception ex)
                {
                    trace.Error(ex);
                }

                return 0;
            }
        }

        /// <summary>
        /// Same matching as Anonymize, but the matching Sender or SenderName fields are set to
        /// empty strings. Returns the SaveChanges count, or zero on any exception.
        /// </summary>
        public int Delete(string sender)
        {
            lock (LockObject)
            {
                try
                {
                    trace.Verbose("Delete personal data in conversations for sender", sender);
                    using (var TicketContext = _ticketContextFactory())
                    {
                        var Data = TicketContext.Chat.Where(Chat => Chat.Sender == sender || Chat.SenderName == sender);
                        foreach (Chat ConversationPeer in Data.Include(T => T.ChatData).ToList())
                        {
                            if (ConversationPeer.Sender == sender) ConversationPeer.Sender = string.Empty;
                            if (ConversationPeer.SenderName == sender) ConversationPeer.SenderName = string.Empty;
                        }

                        return TicketContext.SaveChanges();
                    }
                }
                catch (Exception ex)
                {
                    trace.Error(ex);
                }

                return 0;
            }
        }

        /// <summary>
        /// Builds the shared filtered query that every read method executes. Null or empty lists
        /// and DateTime.MinValue bounds mean "no filter" for that criterion. The result is sorted
        /// newest Start first and is capped at Helper.MaxLoadValues rows only when no peer filter
        /// is given.
        /// </summary>
        private IQueryable<Chat> GetQuery(IEnumerable<int> TicketIDs, string GUID, DateTime LowerTimeBound, DateTime UpperTimeBound, IEnumerable<int> Skills, IEnumerable<int> Languages, IEnumerable<string> Agents, IEnumerable<string> Peers, TicketContext TicketContext) 
        {
            IQueryable<Chat> BaseQuery = null;

            // Peer matching uses raw SQL so each peer is tested against both sender columns with
            // LIKE, meaning SQL wildcards inside a peer value act as patterns.
            if (Peers != null && Peers.Count() > 0)
            {
                string WhereClause = string.Empty;
                List<object> Parameters = new List<object>();
                foreach (var item in Peers)
                {
                    // Each peer reuses one placeholder index for both columns; for peers "a" and
                    // "b" this builds SenderName LIKE {0} OR Sender LIKE {0} OR SenderName LIKE
                    // {1} OR Sender LIKE {1} OR, and FromSqlRaw binds {0} to "a" and {1} to "b" as
                    // parameters.
                    WhereClause = WhereClause + "\"SenderName\" Like {" + Parameters.Count + "} OR \"Sender\" LIKE {" + Parameters.Count + "} OR ";
                    Parameters.Add(item);
                }
              
                // Strips the trailing " OR " (four characters) left by the loop.
                if(WhereClause.Length > 4)
                {
                    WhereClause = WhereClause.Substring(0, WhereClause.Length - 4);
                }

                BaseQuery = TicketContext.Chat.FromSqlRaw("SELECT * FROM \"Chat\" WHERE (" + WhereClause + ")", Parameters.ToArray());

            }
            else 
            {
                // Identity projection so both branches yield an IQueryable that the following
                // Where clauses compose onto.
                BaseQuery = TicketContext.Chat.Select(Entry => Entry);
            }

            if (TicketIDs != null && TicketIDs.Count() > 0)
            {
                BaseQuery = BaseQuery.Where(C => TicketIDs.Contains(C.TicketID));
            }

            if (!string.IsNullOrEmpty(GUID))
            {
                BaseQuery = BaseQuery.Where(C => C.GUID == GUID.ToString());
            }

            if (LowerTimeBound != DateTime.MinValue)
            {
                // Inclusive lower bound: keeps chats with Start at or after LowerTimeBound.
                BaseQuery = BaseQuery.Where(C => DateTime.Compare(LowerTimeBound, C.Start) <= 0);
            }

            if (UpperTimeBound != DateTime.MinValue)
            {
                // Exclusive upper bound: keeps chats with Start strictly before UpperTimeBound, so
                // the bounds 00:00 and 24:00 of one day select exactly that day.
                BaseQuery = BaseQuery.Where(C => DateTime.Compare(UpperTimeBound, C.Start) > 0);
            }

            if (Skills != null && Skills.Count() > 0)
            {
                BaseQuery = BaseQuery.Where(C => Skills.Contains(C.SkillID));
            }

            if (Languages != null && Languages.Count() > 0)
            {
                BaseQuery = BaseQuery.Where(C => Languages.Contains(C.LanguageID));
            }

            if (Agents != null && Agents.Count() > 0)
            {
                // Agent IDs are compared as strings because Chat.AgentID is stored as the agent
                // ID's string form.
                BaseQuery = BaseQuery.Where(C => Agents.Contains(C.AgentID));
            }

            IQueryable<Chat> Query = null;

            // With a peer filter every match is returned; without one only the newest
            // Helper.MaxLoadValues chats are kept.
            if (Peers != null && Peers.Count() > 0)
            {
                Query = BaseQuery.OrderByDescending(C => C.Start);
            }
            else 
            {
                Query = BaseQuery.OrderByDescending(C => C.Start).Take(Helper.MaxLoadValues);
            }

            return Query;
        }

        /// <summary>
        /// Converts numeric agent IDs to their string form and delegates to the string overload; a
        /// null list becomes an empty list, which applies no agent filter.
        /// </summary>
        public IEnumerable<Chat> GetChatTickets(IEnumerable<int> TicketIDs, string GUID, DateTime LowerTimeBound, DateTime UpperTimeBound, IEnumerable<int> Skills, IEnumerable<int> Languages, IEnumerable<long> Agents, IEnumerable<string> Peers) 
        {
            try
            {
                List<string> AgentIDs = new List<string>();
                if (Agents != null) 
                {
                    foreach (var agent in Agents)
                    {
                        AgentIDs.Add(agent.ToString());                    
                    }                
                }
               
                return GetChatTickets(TicketIDs, GUID, LowerTimeBound, UpperTimeBound, Skills, Languages, AgentIDs, Peers);
            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            return null;

        }

        public IEnumerable<Chat> GetChatTickets(IEnumerable<int> TicketIDs, string GUID, DateTime LowerTimeBound, DateTime UpperTimeBound, IEnumerable<int> Skills, IEnumerable<int> Languages, IEnumerable<Struct_Agent> Agents, IEnumerable<string> Peers)
        {
            try
            {
                // Helper.ToIDStringList turns the agent structures into the string IDs that
                // GetQuery compares against.
                return GetChatTickets(TicketIDs, GUID, LowerTimeBound, UpperTimeBound, Skills, Languages, Helper.ToIDStringList(Agents), Peers);
            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            return null;
        }

        /// <summary>
        /// Returns matching chats with their Ticket loaded, or null on any exception. ToList runs
        /// the query before the context is disposed, which is required because the IQueryable is
        /// bound to that context.
        /// </summary>
        public IEnumerable<Chat> GetChatTickets(IEnumerable<int> TicketIDs, string GUID, DateTime LowerTimeBound, DateTime UpperTimeBound, IEnumerable<int> Skills, IEnumerable<int> Languages, IEnumerable<string> Agents, IEnumerable<string> Peers)
        {
            try
            {
                using (var TicketContext = _ticketContextFactory())
                {
                    var Query = GetQuery(TicketIDs, GUID, LowerTimeBound, UpperTimeBound, Skills, Languages, Agents, Peers, TicketContext);
                    return Query.Include(T => T.Ticket).ToList();
                }
            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            return null;
        }

        /// <summary>
        /// Skill and language structures are reduced to ID lists; no ticket ID filter is applied.
        /// </summary>
        public IEnumerable<Chat> GetChatTickets(string GUID, DateTime LowerTimeBound, DateTime UpperTimeBound, IEnumerable<Struct_Skill> Skills, IEnumerable<Struct_Language> Languages, IEnumerable<Struct_Agent> Agents, IEnumerable<string> Peers)
        {
            return GetChatTickets(null, GUID, LowerTimeBound, UpperTimeBound, Helper.ToIDList(Skills), Helper.ToIDList(Languages), Agents, Peers);
        }

        public IEnumerable<Chat> GetChatTickets(string GUID)
        {
            // DateTime.MinValue for both bounds means no time filter, so only the GUID restricts
            // the result.
            return GetChatTickets(GUID, DateTime.MinValue, DateTime.MinValue, null, null, null, null);
        }

        public IEnumerable<Chat> GetChatTickets()
        {
            // A null GUID and no other filters return the newest chats up to Helper.MaxLoadValues.
            return GetChatTickets(null, DateTime.MinValue, DateTime.MinValue, null, null, null, null);
        }
       
        /// <summary>
        /// Flattens the messages of every matching chat into one list, in the chats' newest-first
        /// order. Returns null on any exception.
        /// </summary>
        public IEnumerable<ChatData> GetChatData(IEnumerable<int> TicketIDs,string GUID, DateTime LowerTimeBound, DateTime UpperTimeBound, IEnumerable<int> Skills, IEnumerable<int> Languages, IEnumerable<Struct_Agent> Agents, IEnumerable<string> Peers)
        {
            try
            {
                using (var TicketContext = _ticketContextFactory())
                {

                    List<ChatData> ChatDataList = new List<ChatData>();
                    var Query = GetQuery(TicketIDs, GUID, LowerTimeBound, UpperTimeBound, Skills, Languages, Helper.ToIDStringList(Agents), Peers, TicketContext);

                    foreach (Chat Chat in Query.Include(T => T.ChatData).ToList())
                    {
                        foreach (var item in Chat.ChatData)
                        {
                            ChatDataList.Add(item);
                        }
                    }
                    return ChatDataList;
                }
            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            return null;
        }

        public IEnumerable<ChatData> GetChatData(string GUID, DateTime LowerTimeBound, DateTime UpperTimeBound, IEnumerable<Struct_Skill> Skills, IEnumerable<Struct_Language> Languages, IEnumerable<Struct_Agent> Agents, IEnumerable<string> Peers)
        {
            return GetChatData(null, GUID, LowerTimeBound, UpperTimeBound, Helper.ToIDList(Skills), Helper.ToIDList(Languages), Agents, Peers);
        }

        public IEnumerable<ChatData> GetChatData(string GUID)
        {
            return GetChatData(GUID, DateTime.MinValue, DateTime.MinValue, null, null, null, null);
        }

        public IEnumerable<ChatData> GetChatData()
        {
            return GetChatData(null, DateTime.MinValue, DateTime.MinValue, null, null, null, null);
        }

        /// <summary>
        /// Like GetChatTickets but also loads each chat's messages and comments, so the returned
        /// chats are complete after the context is gone. Returns null on failure.
        /// </summary>
        public IEnumerable<Chat> GetFullChats(IEnumerable<int> TicketIDs, string GUID, DateTime LowerTimeBound, DateTime UpperTimeBound, IEnumerable<int> Skills, IEnumerable<int> Languages, IEnumerable<Struct_Agent> Agents, IEnumerable<string> Peers) 
        {
            try
            {
                using (var TicketContext = _ticketContextFactory())
                {
                    var Query = GetQuery(TicketIDs, GUID, LowerTimeBound, UpperTimeBound, Skills, Languages, Helper.ToIDStringList(Agents), Peers, TicketContext);
                    return Query.Include(T => T.Ticket).Include(T => T.ChatData).Include(T => T.ChatComments).ToList();
                }
            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
            return null;
        }

        public IEnumerable<Chat> GetFullChats(string GUID, DateTime LowerTimeBound, DateTime UpperTimeBound, IEnumerable<Struct_Skill> Skills, IEnumerable<Struct_Language> Languages, IEnumerable<Struct_Agent> Agents, IEnumerable<string> Peers)
        {
            return GetFullChats(null, GUID, LowerTimeBound, UpperTimeBound, Helper.ToIDList(Skills), Helper.ToIDList(Languages), Agents, Peers);
        }

        public IEnumerable<Chat> GetFullChats(string GUID)
        {
            // Convert.ToDateTime(null) yields DateTime.MinValue, which GetQuery reads as no time
            // bound.
            return GetFullChats(GUID, Convert.ToDateTime(null), Convert.ToDateTime(null), null, null, null, null);
        }

        public IEnumerable<Chat> GetFullChats()
        {
            return GetFullChats(null, Convert.ToDateTime(null), Convert.ToDateTime(null), null, null, null, null);
        }

        /// <summary>
        /// Removes every chat with the given GUID together with its message rows, saving once at
        /// the end; exceptions are traced and swallowed.
        /// </summary>
        public void DeleteChat(string GUID) 
        {
            try
            {
                using (var TicketContext = _ticketContextFactory())
                {
                   var Query = TicketContext.Chat.Include(T => T.ChatData).Include(T => T.ChatComments).Where(C => C.GUID == GUID.ToString());

                    foreach (var chat in Query.ToList()) 
                    {
                        TicketContext.ChatData.RemoveRange(chat.ChatData);
                        TicketContext.Chat.Remove(chat);
                    }
                  
                    TicketContext.SaveChanges();
                }
            }
            catch (Exception ex)
            {
                trace.Error(ex);
            }
        }

        /// <summary>
        /// Joins the plain text of non-system messages, each followed by CRLF, until
        /// Settings.PreviewSize is reached. For a size of 10 with "Hello" and "World again":
        /// "Hello\r\n" (length 7) is kept, then 7 + 11 exceeds 10, so "Wor\r\n" is appended and the
        /// loop stops.
        /// </summary>
        private string GetPreviewText(IEnumerable<ChatMessage> Feed) 
        {
            string PreviewText = string.Empty;
            try
            {
                if (Feed != null)
                {
                    foreach (var Transcript in Feed)
                    {
                        if (Transcript.ParticipantType != ParticipantType.System)
                        {
                            var Text = Helper.GetPlainText(Transcript.HtmlMessage);

                            // Messages whose plain text is empty or only whitespace are skipped
                            // and take up no preview space.
                            if (!string.IsNullOrEmpty(Text) && !string.IsNullOrWhiteSpace(Text))
                            {
                                // The size test counts the CRLFs already appended but not the one
                                // about to be added, so the result can end up a few characters
                                // over PreviewSize.
                                if ((PreviewText.Length + Text.Length) <= Settings.PreviewSize)
                                {
                                    PreviewText += Text + "\r\n";
                                }
                                else
                                {
                                    // Math.Max keeps the substring length from going negative when
                                    // earlier CRLFs have already pushed the preview past
                                    // PreviewSize; for a size of 6, "Hello\r\n" is already 7 long,
                                    // so the next message adds only "\r\n".
                                    PreviewText += Text.Substring(0, Math.Max(0, Settings.PreviewSize - PreviewText.Length)) + "\r\n";
                                    break;
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Any failure leaves whatever preview text was built before the exception.
                trace.Error(ex);
            }


            return PreviewText;
        }
    }
}
