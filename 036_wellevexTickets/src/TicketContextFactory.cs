using System;
using Microsoft.EntityFrameworkCore;
using Microsoft.EntityFrameworkCore.Design;

namespace wellevex.Tickets
{
    public class TicketContextFactory : IDesignTimeDbContextFactory<TicketContext>
    {
        private IServiceProvider _serviceProvider;

        /// <summary>
        /// Builds the context for design-time tooling with a SQL Server connection string taken from the environment,
        /// ignoring the arguments.
        /// </summary>
        public TicketContext CreateDbContext(string[] args)
        {
            var builder = new DbContextOptionsBuilder<TicketContext>();
            builder.UseSqlServer(Environment.GetEnvironmentVariable("TICKETS_CONNECTION_STRING"));

            return new TicketContext(builder.Options);
        }
    }
}
