using System;
using Microsoft.EntityFrameworkCore;
using Microsoft.EntityFrameworkCore.Design;

namespace wellevex.Tickets
{
    public class TicketContextFactory : IDesignTimeDbContextFactory<TicketContext>
    {
        private IServiceProvider _serviceProvider;

        /// <summary>
        /// Builds the context for design-time tooling with a fixed SQL Server connection string,
        /// ignoring the arguments.
        /// </summary>
        public TicketContext CreateDbContext(string[] args)
        {
            var builder = new DbContextOptionsBuilder<TicketContext>();
            builder.UseSqlServer("Server=db-host.example\\SQLEXPRESS;Initial Catalog=Ticket1;uid=sa;pwd=<password>");

            return new TicketContext(builder.Options);
        }
    }
}
