/*
 * TCP listener on port 6009 that creates one TicketServiceMessageHandler per accepted socket and
 * keeps them in a concurrent dictionary keyed by handler Guid. The same dictionary is handed to
 * each handler so that it can remove itself when its connection is lost.
 */
using wellevex.Collections.Concurrent;
using wellevex.Net.Listener;
using wellevex.Tracing;
using wellevex.Versioning;
using System.Net.Sockets;
using System.Reflection;

namespace wellevex.Tickets.Service;

public class TicketServiceListener : TCPListener
{
    private PhoneCallService _phoneCallService;

    private readonly ConcurrentDictionary<Guid, TicketServiceMessageHandler> _ticketServiceMessageHandlers;

    public TicketServiceListener(PhoneCallService phoneCallService) : base("TicketService", 6009)
    {
        // The inherited Trace uses the messaging facility, while the dictionary gets a separate
        // ticket-facility trace.
        Trace = new Trace(TraceFacilities.TicketMessagingTraceFacility, TraceSwitches.TicketMessagingTraceSwitch, AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly()));

        _phoneCallService = phoneCallService;

        var trace = new Trace(TraceFacilities.TicketTraceFacility, TraceSwitches.TicketTraceSwitch, AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly()));
        _ticketServiceMessageHandlers = new ConcurrentDictionary<Guid, TicketServiceMessageHandler>("TicketServiceMessageHandlers", trace);
    }

    protected override void CreateMessageHandler(Socket socket)
    {
        try
        {
            var ticketServiceMessageHandler = new TicketServiceMessageHandler(socket, _phoneCallService, _ticketServiceMessageHandlers);

            // The handler is already messaging when it is added, and its Key is a fresh Guid, so
            // TryAdd is not expected to find a duplicate.
            _ticketServiceMessageHandlers.TryAdd(ticketServiceMessageHandler.Key, ticketServiceMessageHandler);

            Trace.Info("TicketServiceMessageHandlers (", _ticketServiceMessageHandlers.Count, ")");
        }
        catch (Exception e)
        {
            Trace.Error(e);
        }
    }
}
