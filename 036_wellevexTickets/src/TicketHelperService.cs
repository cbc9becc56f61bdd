/*
 * Resolves tickets for the ticket services. It creates new tickets stamped with ServerTime.Now and
 * loads existing ones together with their chats, e-mails and phone calls, each operation on its
 * own TicketContext. Text lookups parse a ticket ID with TicketIDHelpers and load that ticket only
 * when the ID is positive.
 */
using wellevex.DependencyInjection;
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
    public class TicketHelperService
    {
        private Func<TicketContext> _ticketContextFactory;
        private object LockObject = new object();

        public TicketHelperService(Func<TicketContext> ticketContextFactory)
        {
            this._ticketContextFactory = ticketContextFactory;
        }

        /// <summary>
        /// The ticket is saved before returning, so the caller gets its generated ID; it comes back
        /// detached, because its context is already disposed.
        /// </summary>
        internal Ticket CreateNewTicket()
        {
            lock (LockObject)
            {
                using (TicketContext TicketContext = _ticketContextFactory.Invoke())
                {
                    Ticket newTicket = new Ticket { CreatedAt = ServerTime.Now };
                    TicketContext.Ticket.Add(newTicket);
                    TicketContext.SaveChanges();
                    return newTicket;
                }
            }

        }

        /// <summary>
        /// Returns null for a null ID and, through FirstOrDefault, for an ID with no ticket.
        /// </summary>
        internal Ticket GetTicketByTicketID(int? ticketID)
        {
            using (TicketContext TicketContext = _ticketContextFactory.Invoke())
            {
                if (ticketID != null)
                {
                    IQueryable<Ticket> queryTicket = TicketContext.Ticket.Where(Ticket => Ticket.ID == Convert.ToInt32(ticketID));
                    return queryTicket.Include(T => T.Chats).Include(T => T.EMails).Include(T => T.PhoneCalls).FirstOrDefault();
                }
                return null;
            }

        }

        /// <summary>
        /// The first message that yields a positive ID decides the result; if that ID has no
        /// ticket, null is returned without checking later messages.
        /// </summary>
        public Ticket GetTicketFromFeed(IEnumerable<ChatMessage> Text)
        {
            foreach (ChatMessage item in Text)
            {
                int ticketID = TicketIDHelpers.GetTicketIdFromString(item.HtmlMessage);
                if (ticketID > 0)
                {
                    return this.GetTicketByTicketID(ticketID);
                }
            }
            return null;
        }

        public Ticket GetTicketFromText(string Text)
        {
            // Null or empty text returns null without parsing.
            if (!string.IsNullOrEmpty(Text))
            {
                int ticketID = TicketIDHelpers.GetTicketIdFromString(Text);
                if (ticketID > 0)
                {
                    return this.GetTicketByTicketID(ticketID);
                }
            }
            return null;
        }
    }
}
