using wellevex.Tickets;
using Xunit;

namespace wellevexTickets.Tests
{
    /// <summary>The ticket number read from a mail subject that the server tagged as "[MYCC42]".</summary>
    public class TicketIDMendTests
    {
        [Fact]
        public void GetTicketIdFromString_LaterNumberInSubject_IsNotJoinedToTheTaggedID()
        {
            Settings.TicketTAG = "MYCC";
            Assert.Equal(42, "RE: Order [MYCC42] of 2024".GetTicketIdFromString());
        }
    }
}
