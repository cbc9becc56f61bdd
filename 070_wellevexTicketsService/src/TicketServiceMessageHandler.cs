/*
 * Serves one TCP connection by dispatching incoming messages by type. A recording-save request is
 * written to disk if asked, passed to PhoneCallService for the database, and acknowledged with
 * MSG_Conversation_RecordingSaved. When the connection is lost, the handler closes it and removes
 * itself from the dictionary shared with the listener. Every step traces its own exceptions, so no
 * error propagates to the connection.
 */
using wellevex.Collections.Concurrent;
using wellevex.Messaging;
using wellevex.Tracing;
using wellevex.Versioning;
using VellaTo.ConversationMessaging;
using VellaTo.GeneralDefinitions;
using System.Net.Sockets;
using System.Reflection;

namespace wellevex.Tickets.Service;

public class TicketServiceMessageHandler : IHandleMessage, IHasKey<Guid>
{
    private Guid _guid;
    private PhoneCallService _phoneCallService;

    private TCPConnection _connection;
    private Trace Trace;
    private FileSystemWriter _fileSystemWriter;

    public Guid Key => _guid;

    private readonly ConcurrentDictionary<Guid, TicketServiceMessageHandler> _ticketServiceMessageHandlers;

    public TicketServiceMessageHandler(Socket socket, PhoneCallService phoneCallService, ConcurrentDictionary<Guid, TicketServiceMessageHandler> ticketServiceMessageHandlers)
    {
        // The dictionary is required because removal on connection loss depends on it.
        _ticketServiceMessageHandlers = ticketServiceMessageHandlers ?? throw new ArgumentNullException(nameof(ticketServiceMessageHandlers));

        _phoneCallService = phoneCallService;

        _guid = Guid.NewGuid();

        _fileSystemWriter = new FileSystemWriter();

        Trace = new Trace(TraceFacilities.TicketTraceFacility, TraceSwitches.TicketTraceSwitch, AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly()));
        // The Guid in the trace head ties log lines to this handler and its dictionary entry.
        Trace.Head = $"[MessageHandler {_guid}]: ";

        System.Diagnostics.TraceSwitch clientSwitch = TraceSwitches.TicketMessagingTraceSwitch;
        _connection = new TCPConnection(TraceFacilities.TicketMessagingTraceFacility.Name, ref clientSwitch, Trace.Head, socket);
        // Messaging starts in the constructor, so messages can arrive before the listener has
        // added this handler to the dictionary.
        _connection.StartMessaging(this);
        _connection.ConnectionLostEvent += ConnectionLostEventHandler;
    }

    /// <summary>
    /// Always returns null. Only MSG_Conversation_SaveRecording is handled, and other types or a
    /// null message are just traced.
    /// </summary>
    public object HandleMessage(MessageBase message, bool localOnly = false)
    {
        try
        {
            if (message != null)
            {
                Trace.Info("Handling message: ", message);

                switch (message)
                {
                    // The pattern variable has the derived type, so this resolves to the private
                    // overload below rather than recursing.
                    case MSG_Conversation_SaveRecording msg: HandleMessage(msg); break;

                    default: Trace.Error("Unknown message type ", message); break;
                }
            }
            else
            {
                Trace.Error("Message is nothing");
            }
        }
        catch (Exception e)
        {
            Trace.Error(e);
        }

        return null;
    }

    private void HandleMessage(MSG_Conversation_SaveRecording message)
    {
        try
        {
            Trace.Info("Handle MSG_Conversation_SaveRecording");

            // Each step catches its own exceptions, so a file-system failure does not stop the
            // database write, and the saved reply is sent even if both failed.
            WriteRecordingToFileSystem(message.StoreInFile, message.RecordingPath, message.FileName, message.AudioVideoFile, message.FileExtension);
            WriteRecordingToDatabase(message.Conversation, message.AudioVideoFile, message.FileExtension, message.RecordedLength);

            SendRecordingSavedMessage();
        }
        catch (Exception e)
        {
            Trace.Error(e);
        }
    }

    private void SendRecordingSavedMessage()
    {
        try
        {
            Trace.Info("Send recording saved message");

            _connection.SendMessage(new MSG_Conversation_RecordingSaved());
        }
        catch (Exception e)
        {
            Trace.Error(e);
        }
    }

    private void WriteRecordingToFileSystem(bool storeInFile, string recordingPath, string fileName, byte[] audioVideoFile, string fileExtension)
    {
        try
        {
            // When storeInFile is false nothing is written to disk, but the database step still
            // runs.
            if (!storeInFile) return;

            Trace.Info("Store recording in File system.", " Path: ", recordingPath, ", FileName: ", fileName, " FileExntension: ", fileExtension, " (", storeInFile, ")");

            _fileSystemWriter.WriteRecording(recordingPath, fileName, audioVideoFile, fileExtension);
        }
        catch (Exception e)
        {
            Trace.Error(e);
        }
    }

    private void WriteRecordingToDatabase(Struct_Conversation conversation, byte[] audioVideoFile, string fileExtension, TimeSpan recordedLength)
    {
        try
        {
            Trace.Info("Write recording data to Database");

            _phoneCallService.Add(conversation, audioVideoFile, fileExtension, recordedLength);
        }
        catch (Exception e)
        {
            Trace.Error(e);
        }
    }

    private void RemoveTicketServiceMessageHandler()
    {
        try
        {
            _ticketServiceMessageHandlers.TryRemove(Key, out _);

            Trace.Info("TicketServiceMessageHandlers (", _ticketServiceMessageHandlers.Count, ")");
        }
        catch (Exception e)
        {
            Trace.Error(e);
        }
    }

    private void ConnectionLostEventHandler(object sender, EventArgs e)
    {
        try
        {
            Trace.Info("Handle connection lost");

            // Unsubscribing and nulling the connection make a repeated lost event skip the close.
            // The dictionary removal still runs and does nothing when the key is already gone.
            if (_connection != null)
            {
                _connection.ConnectionLostEvent -= ConnectionLostEventHandler;
                _connection.Close();
                _connection = null;
            }

            RemoveTicketServiceMessageHandler();
        }
        catch (Exception ex)
        {
            Trace.Error(ex);
        }
    }
}
