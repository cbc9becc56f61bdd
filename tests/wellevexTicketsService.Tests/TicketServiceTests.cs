using System;
using System.IO;
using System.Threading;
using Microsoft.EntityFrameworkCore;
using Npgsql;
using VellaTo;
using VellaTo.ConversationMessaging;
using VellaTo.GeneralDefinitions;
using wellevex.Messaging;
using wellevex.Tickets;
using wellevex.Tracing;
using wellevex.Versioning;
using wellevexTickets.Tests;
using Xunit;

namespace wellevexTicketsService.Tests
{
    /// <summary>
    /// The ticket service started as its host starts it, on a private PostgreSQL migrated as the server does it, with
    /// the server's ticket settings in a private Mono registry (MONO_REGISTRY_PATH, read at the first registry access).
    /// </summary>
    public sealed class RunningTicketService : IDisposable
    {
        public readonly PostgresServer Pg = new PostgresServer();
        public readonly string Folder = Path.Combine(Path.GetTempPath(), "ticketservice-" + Guid.NewGuid().ToString("N"));
        private readonly wellevex.Tickets.Service.TicketService service;

        public RunningTicketService()
        {
            Directory.CreateDirectory(Folder);
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Folder, "registry"));
            using (var connection = new NpgsqlConnection($"Host=127.0.0.1;Port={Pg.Port};Username=postgres;Database=postgres"))
            {
                connection.Open();
                new NpgsqlCommand("CREATE ROLE \"myContactCenterTicket\" LOGIN CREATEDB", connection).ExecuteNonQuery();
            }
            string database = $"Host=127.0.0.1;Port={Pg.Port};Database=tickets;Pooling=false";
            var options = new DbContextOptionsBuilder<TicketContext>().UseNpgsql(database + ";Username=myContactCenterTicket").Options;
            new TicketService(null, null, null, () => new TicketContext(options)).Migrate();
            using (var key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@"Software\wellevex Limited\myContactCenter\Server\Current\Options"))
            {
                key.SetValue("MonitoringDatabaseType", (int)DatabaseType.PostgreSql);
                key.SetValue("MonitoringConnectionString", database);
            }
            service = new wellevex.Tickets.Service.TicketService();
            service.Start();
        }

        public object Scalar(string sql, string guid)
        {
            using (var connection = new NpgsqlConnection($"Host=127.0.0.1;Port={Pg.Port};Username=postgres;Database=tickets;Pooling=false"))
            {
                connection.Open();
                var command = new NpgsqlCommand(sql, connection);
                command.Parameters.AddWithValue("guid", guid);
                return command.ExecuteScalar();
            }
        }

        public void Dispose()
        {
            service.Stop();
            Pg.Dispose();
            try { Directory.Delete(Folder, true); } catch { }
        }
    }

    public class TicketServiceTests : IClassFixture<RunningTicketService>
    {
        private readonly RunningTicketService running;

        public TicketServiceTests(RunningTicketService running)
        {
            this.running = running;
        }

        /// <summary>Takes the service's answer as the agent's message dispatcher would.</summary>
        public class Answers
        {
            public readonly ManualResetEventSlim Saved = new ManualResetEventSlim();

            public void HandleMessage(MSG_Conversation_RecordingSaved message) => Saved.Set();
        }

        [Fact]
        public void Recording_sent_over_TCP_is_stored_as_file_and_ticket_row_and_answered()
        {
            var conversation = new Struct_Conversation
            {
                GUID = Guid.NewGuid().ToString(),
                ConversationID = Guid.NewGuid().ToString(),
                ConversationType = ConversationType.InboundCall,
                Sender = "+4930111",
                StartTime = DateTime.Now,
                ACD = new Struct_ACD { ID = 7, Name = "Support" },
                Agent = new Struct_Agent { ID = 42, Name = "Ann" }
            };
            Assert.Equal(7, conversation.Skill.ID); // the skill travels with the conversation, as in the server's copy
            byte[] recording = { 82, 73, 70, 70, 1, 2, 3 };
            var message = new MSG_Conversation_SaveRecording
            {
                Conversation = conversation,
                AudioVideoFile = recording,
                AgentID = 42,
                RecordedLength = TimeSpan.FromSeconds(3),
                StoreInFile = true,
                RecordingPath = running.Folder,
                FileName = "call1",
                FileExtension = "Wav"
            };
            var answers = new Answers();
            var trace = new Trace(TraceFacilities.AgentMessagingTraceFacility, TraceSwitches.AgentMessagingTraceSwitch, AssemblyChecker.GetAssemblyVersion());

            // As AgentAPI.SendSaveRecordingMessageToTicketService sends it.
            new SingleMessageSender("127.0.0.1", 6009, "MSG-CL-Ag-Tickets: ", trace.Switch, trace.Head, message, new MessageDispatcher(answers, trace), failed => { });

            Assert.True(answers.Saved.Wait(TimeSpan.FromSeconds(120)), "no MSG_Conversation_RecordingSaved");
            Assert.Equal(recording, File.ReadAllBytes(Path.Combine(running.Folder, "call1.Wav")));
            Assert.Equal(recording.Length, Convert.ToInt32(running.Scalar(
                "SELECT length(d.\"Data\") FROM \"PhoneCall\" c JOIN \"PhoneCallData\" d ON d.\"PhoneCallId\" = c.\"ID\" WHERE c.\"GUID\" = @guid", conversation.GUID)));
        }
    }
}
