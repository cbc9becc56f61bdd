/*
 * Receives length-prefixed UTF-8 messages from one socket, stamps each with UTC time and queues it
 * in a queue shared by every Logger. A writer thread appends the queue to one log file, rotates
 * that file into an archive folder once it is large, and restores the stored header lines at the
 * top of the new file. A background task then gzips the archives and deletes the oldest until they
 * fit the configured limit. The constructor starts the writer at once, StartMessaging starts
 * receiving, and setting MySocket to null lets the writer end after the queue drains.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Net.Sockets;
using System.Runtime.CompilerServices;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
namespace CCLogger
{
    public class Logger
    {
        private string TraceHead;
        public Socket MySocket;
        private const int BufferLength = 8192;
        private UTF8Encoding utf8;
        private const int MessageHeaderSize = 4;
        /// <summary>
        /// One byte longer than BufferLength, but BeginReceive asks for Length - 1, so each receive
        /// delivers at most 8192 bytes.
        /// </summary>
        private byte[] _MessageBuffer;
        /// <summary>
        /// Bytes received but not yet consumed as whole frames, starting at a frame's 4-byte length
        /// header.
        /// </summary>
        private byte[] Message;
        /// <summary>
        /// Payload length of the frame at the head of Message; 0 means its header has not been read
        /// yet.
        /// </summary>
        private int DataLengh;
        /// <summary>
        /// Wakes the writer thread when an ordinary message is queued; otherwise it wakes on a 250
        /// ms timeout.
        /// </summary>
        private AutoResetEvent WriterWait;
        /// <summary>
        /// Running count of lines written, used to close the file and check its size at least every
        /// 10000 lines.
        /// </summary>
        private int LineCount;
        private object TrimLock;
        /// <summary>
        /// Static, so lines from all Logger instances go into one queue, and any instance's writer
        /// thread may write them.
        /// </summary>
        private static ConcurrentQueue<string> MessageQueue = new ConcurrentQueue<string>();

        /// <summary>
        /// Queues a closing line and clears the socket and framing state without disconnecting; the
        /// close line is skipped if reading the remote end point throws.
        /// </summary>
        private void CloseSocket()
        {
            try
            {
                if (MySocket is object)
                {
                    try
                    {
                        MessageQueue.Enqueue(LogTime() + "Logger: Closing Connection to " + (MySocket.RemoteEndPoint == null ? "-" : MySocket.RemoteEndPoint.ToString()));
                    }
                    catch (Exception ex)
                    {

                    }
                }

                MySocket = null;
            }
            catch (Exception ex)
            {
                VellaTo.EventLogWriter.WriteEventLog(ex.ToString(), VellaTo.EventLogWriter.LogSources.Logger, VellaTo.AlarmSystem.EventLogType.Error);
            }
            finally
            {
                Message = new byte[0];
                DataLengh = 0;
            }
        }

        /// <summary>
        /// The object-in, object-out signature fits a thread-pool callback; State is ignored and
        /// the result is always null.
        /// </summary>
        public object StartMessaging(object State)
        {
            try
            {
                SetupReceiveCallBack();
            }
            catch (Exception ex)
            {
                VellaTo.EventLogWriter.WriteEventLog(ex.ToString(), VellaTo.EventLogWriter.LogSources.Logger, VellaTo.AlarmSystem.EventLogType.Error);
            }

            return null;
        }

        /// <summary>
        /// Drops the connection: disconnects if still connected, clears MySocket so the writer loop
        /// can finish, and discards any partial frame.
        /// </summary>
        private void SocketError_seen()
        {
            try
            {
                if (MySocket is object)
                {
                    if (MySocket.Connected)
                        MySocket.Disconnect(false);
                }

                MySocket = null;
            }
            catch (Exception ex)
            {
                VellaTo.EventLogWriter.WriteEventLog(ex.ToString(), VellaTo.EventLogWriter.LogSources.Logger, VellaTo.AlarmSystem.EventLogType.Error);
            }
            finally
            {
                Message = new byte[0];
                DataLengh = 0;
            }
        }

        /// <summary>
        /// Arms a single asynchronous receive; OnReceiveData re-arms it, so each connection has one
        /// receive pending at a time.
        /// </summary>
        private void SetupReceiveCallBack()
        {
            try
            {
                if (MySocket is object && MySocket.Connected)
                {
                    MySocket.BeginReceive(_MessageBuffer, 0, _MessageBuffer.Length - 1, SocketFlags.None, new AsyncCallback(OnReceiveData), MySocket);
                }
                else
                {
                    if (MySocket != null)
                        SocketError_seen();
                }
            }
            catch (Exception ex)
            {
                VellaTo.EventLogWriter.WriteEventLog(ex.ToString(), VellaTo.EventLogWriter.LogSources.Logger, VellaTo.AlarmSystem.EventLogType.Error);
            }
        }

        /// <summary>
        /// Completes one receive, appends the bytes to Message and hands them to ExtractMessage,
        /// which dispatches every complete frame. A zero-byte read means the peer closed, so the
        /// connection is dropped instead of re-armed.
        /// </summary>
        private void OnReceiveData(IAsyncResult ar)
        {
            try
            {
                if (MySocket is object && MySocket.Connected)
                {
                    int iAsyncBytes;
                    SocketError iAsySocketError;
                    iAsyncBytes = MySocket.EndReceive(ar, out iAsySocketError);
                    if (iAsyncBytes > 0)
                    {
                        // Grows Message by the received count while keeping its bytes; the new
                        // bytes are then copied into the tail.
                        Message = (byte[])Microsoft.VisualBasic.CompilerServices.Utils.CopyArray(Message, new byte[Message.Length + iAsyncBytes]);
                        Buffer.BlockCopy(_MessageBuffer, 0, Message, Message.Length - iAsyncBytes, iAsyncBytes);

                        // Only read here while no length is pending, because ExtractMessage
                        // already sets DataLengh for any frame following one it consumed.
                        if (DataLengh == 0)
                        {
                            if (Message.Length >= MessageHeaderSize)
                                DataLengh = ReadDataLength(Message);
                        }

                        Message = ExtractMessage(Message);
                    }

                    if (iAsyncBytes > 0)
                    {
                        // for the next incoming message/data
                        SetupReceiveCallBack();
                    }
                    else
                    {
                        if (MySocket != null)
                            SocketError_seen();
                    }
                }
                else
                {
                    if (MySocket != null)
                        SocketError_seen();
                }
            }
            catch (SocketException exSocket)
            {
                // Socket errors drop the connection without logging.
                SocketError_seen();
            }
            catch (InvalidDataException exData)
            {
                // A bad length header makes the rest of the stream unparseable, so it is logged
                // and the connection dropped.
                VellaTo.EventLogWriter.WriteEventLog(exData.ToString(), VellaTo.EventLogWriter.LogSources.Logger, VellaTo.AlarmSystem.EventLogType.Error);
                SocketError_seen();
            }
            catch (Exception ex)
            {
                VellaTo.EventLogWriter.WriteEventLog(ex.ToString(), VellaTo.EventLogWriter.LogSources.Logger, VellaTo.AlarmSystem.EventLogType.Error);
            }
        }

        /// <summary>
        /// Reads the first four bytes as an Int32 in the machine's byte order; arrBytes must hold
        /// at least four bytes.
        /// </summary>
        public int GetDataLength(byte[] arrBytes)
        {
            byte[] LengthByte = new byte[4];
            Buffer.BlockCopy(arrBytes, 0, LengthByte, 0, LengthByte.Length);
            // The length from myContactCenterLib
            return BitConverter.ToInt32(LengthByte, 0);
        }

        /// <summary>
        /// Rejects negative lengths and any so large that adding the header would overflow;
        /// int.MaxValue - 3 fails, int.MaxValue - 4 passes.
        /// </summary>
        private int ReadDataLength(byte[] arrBytes)
        {
            int length = GetDataLength(arrBytes);
            if (length < 0 || length > int.MaxValue - MessageHeaderSize)
                throw new InvalidDataException("Invalid message length header: " + length);
            return length;
        }

        // Checks if the Message has the complete data as indicated by the message length header. The data could be in
        // pieces, so the message length is actually checkd here to determine if the message is complete or not. If not
        // it will go back and wait for the next batch of data
        private byte[] ExtractMessage(byte[] Message)
        {
            // Continue to check if a message is complete, it will exit the loop only if the current length
            // of data in the buffer is less than the current message length to be extracted, or if the 
            // message length value is 0, which indicates that a full packet has not been received yet.
            do
            {
                // Check if full data
                if (Message.Length >= DataLengh + MessageHeaderSize)
                {
                    // Example: Message holds 14 bytes and DataLengh is 6, so bytes 4 to 9 are
                    // dispatched, and the 4 bytes left are read as the next header.
                    byte[] MessageWithoutHeader = new byte[DataLengh];
                    Buffer.BlockCopy(Message, MessageHeaderSize, MessageWithoutHeader, 0, MessageWithoutHeader.Length);
                    ReceiveMessage(MessageWithoutHeader);
                    // Determines what to rebuild the message variable as, if there is more data then construct it by
                    // taking out the data that has already been processed.
                    if (Message.Length > DataLengh + MessageHeaderSize)
                    {
                        // The parameter Message shadows the field; the leftover is returned and
                        // OnReceiveData stores it back.
                        byte[] Msg = new byte[Message.Length - MessageWithoutHeader.Length - MessageHeaderSize];
                        Buffer.BlockCopy(Message, MessageWithoutHeader.Length + MessageHeaderSize, Msg, 0, Msg.Length);
                        Message = Msg;
                        if (Msg.Length >= MessageHeaderSize)
                            DataLengh = ReadDataLength(Msg);
                        else
                        {
                            // Fewer than 4 bytes left, so the next header is read in OnReceiveData
                            // once more data arrives.
                            DataLengh = 0;
                        }
                    } // still have more data to be picked up
                    else
                    {
                        // exhausted all data in the buffer
                        Message = new byte[0];
                        DataLengh = 0;
                    }
                }
                else
                {
                    // return the Message 
                    return Message;
                }
            }
            while (!(Message.Length < DataLengh | DataLengh == 0));
            // Reached when the remainder is shorter than the next payload or no header is known;
            // those bytes wait for the next receive.
            return Message;
        }

        /// <summary>
        /// Decodes a payload as UTF-8. Header messages have their marker removed and replace the
        /// stored header of each server type whose name they contain, with one queued copy per
        /// matching type. Ordinary messages are queued and wake the writer.
        /// </summary>
        private void ReceiveMessage(byte[] MessageWithoutHeader)
        {
            try
            {
                var Message = utf8.GetString(MessageWithoutHeader);

                if (Message.Contains("###FILEHEAD####"))
                {
                    Message = Message.Replace("###FILEHEAD####", "");

                    foreach (wellevex.ServerType sType in Enum.GetValues(typeof(wellevex.ServerType)))
                    {
                        if (Message.Contains(sType.ToString()))
                        {
                            Globals.FileHead.TryRemove(sType, out string v);
                            Globals.FileHead.TryAdd(sType, Message);
                            // Not signalled, so header lines are written on the writer's next 250
                            // ms timeout.
                            MessageQueue.Enqueue(LogTime() + Message);
                        }
                    }
                }
                else
                {
                    MessageQueue.Enqueue(LogTime() + Message);
                    WriterWait.Set();
                }
            }
            catch (Exception ex)
            {
                VellaTo.EventLogWriter.WriteEventLog(ex.ToString(), VellaTo.EventLogWriter.LogSources.Logger, VellaTo.AlarmSystem.EventLogType.Error);
            }
        }
        
        private string LogTime()
        {
            var Now = DateTime.UtcNow;
            // Formats the UTC time with the current culture's default pattern and appends
            // zero-padded milliseconds and a space; 7 ms becomes "007".
            return string.Format("{0}.{1} ", Now, Now.Millisecond.ToString().PadLeft(3, '0'));
        }

        /// <summary>
        /// The writer thread starts before any data arrives; receiving begins only when
        /// StartMessaging is called.
        /// </summary>
        public Logger(Socket Socket)
        {
            TraceHead = string.Empty;
            utf8 = new UTF8Encoding();
            _MessageBuffer = new byte[BufferLength + 1];
            Message = new byte[0];
            DataLengh = 0;
            WriterWait = new AutoResetEvent(false);
            LineCount = 0;

            TrimLock = new object();

            MySocket = Socket;

            var TMessagePump = new Thread(() =>
            {
                try
                {
                    WriteQueue();
                }
                catch (Exception ex)
                {

                }
            });

            // A background thread: the writer must not keep the process alive once the service has stopped.
            TMessagePump.IsBackground = true;
            TMessagePump.Start();
        }

        /// <summary>
        /// Loops until this Logger's socket is cleared and the shared queue is empty. Each pass
        /// opens the log in append mode, drains the queue and checks the file size. Exceptions are
        /// swallowed so a failed pass is retried on the next one.
        /// </summary>
        private void WriteQueue()
        {
            string MessageToProcess = string.Empty;

            while (MySocket is object || !MessageQueue.IsEmpty)
            {
                try
                {
                    // The timeout makes the loop recheck its exit condition at least every 250 ms,
                    // even without a signal.
                    WriterWait.WaitOne(250);

                    using (var Writer = new StreamWriter(string.Format("{0}\\{1}.log", Globals.Path(), "myContactCenter"), true))
                    {
                        do
                        {
                            if (MessageQueue.TryDequeue(out MessageToProcess))
                            {
                                Writer.WriteLine(MessageToProcess);
                                LineCount++;
                                // The count carries across passes, so the break comes when the
                                // running total passes 10000; remaining lines are written on the
                                // next pass, after TrimFolder has run.
                                if (LineCount > 10000)
                                {
                                    LineCount = 0;
                                    break;
                                }
                            }
                        } while (MessageQueue.Count != 0);
                    }

                    // now I have written everything to file, now check the files don't excess memory consumption
                    TrimFolder();
                }
                catch (Exception ex)
                {

                }
            }
        }

        /// <summary>
        /// Once the log passes 21,000,000 bytes, moves it into LOGS under a name built from the UTC
        /// time, starts archive trimming on the task pool, and writes the stored header lines into
        /// the new file. Any failure is swallowed and retried after the next write pass.
        /// </summary>
        private void TrimFolder()
        {
            try
            {
                FileInfo ThisFile = new FileInfo(string.Format("{0}\\{1}.log", Globals.Path(), "myContactCenter"));

                if (ThisFile.Length > 21000000)
                {
                    if (!Directory.Exists(Globals.Path() + @"\LOGS"))
                        Directory.CreateDirectory(Globals.Path() + @"\LOGS");

                    // The time parts are not zero-padded, running year, month, day, then hour,
                    // minute, second and millisecond.
                    File.Move(String.Format("{0}\\{1}.log", Globals.Path(), "myContactCenter"), string.Format(@"{0}\LOGS\{1}Log-{2}-{3}-{4}_{5}-{6}-{7}-{8}.log", Globals.Path(), "myContactCenter", DateTime.UtcNow.Year, DateTime.UtcNow.Month, DateTime.UtcNow.Day, DateTime.UtcNow.Hour, DateTime.UtcNow.Minute, DateTime.UtcNow.Second, DateTime.UtcNow.Millisecond));
                    // Runs off the writer thread so compression does not hold up logging; TrimLock
                    // keeps overlapping runs from trimming at the same time.
                    Task.Factory.StartNew(() =>
                    {
                        try
                        {
                            TrimArchiveFolder(Globals.Path() + @"\LOGS", Globals.LogFileMemoryUsage());
                        }
                        catch (Exception ex)
                        {

                        }
                    });

                    if (Globals.FileHead is object)
                    {
                        // Each header entry is written as time, type, a line break, then the
                        // header text.
                        using (var Writer = new StreamWriter(string.Format("{0}\\{1}.log", Globals.Path(), "myContactCenter"), true))
                        {
                            foreach (wellevex.ServerType sType in Enum.GetValues(typeof(wellevex.ServerType)))
                            {
                                if (Globals.FileHead.ContainsKey(sType))
                                    Writer.WriteLine(string.Format("{0} {1} {3}{2}", LogTime(), sType.ToString(), Globals.FileHead[sType], Environment.NewLine));
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {

            }
        }

        /// <summary>
        /// Returns at once if another trim holds TrimLock. Otherwise it gzips and deletes every
        /// file whose name lacks ".gz", then totals the .gz files and finds the oldest by
        /// LastWriteTime. While the total exceeds MBLimit × 1,000,000 bytes (2000 gives
        /// 2,000,000,000), it deletes the oldest and recurses.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        private void TrimArchiveFolder(string FilePath, long MBLimit)
        {
            if (Monitor.TryEnter(TrimLock))
            {
                try
                {
                    long totalSize = 0;
                    string strFilePath = "";
                    DateTime OldestTime = DateTime.UtcNow;
                    DirectoryInfo FolderInfo = new DirectoryInfo(FilePath);

                    // A snapshot, so .gz files created in this loop are counted only by the
                    // recursive or next call.
                    var files = FolderInfo.GetFiles();
                    foreach (var file in files)
                    {
                        if (!file.Name.Contains(".gz"))
                        {
                            Compress(file);
                            Microsoft.VisualBasic.FileSystem.Kill(file.FullName);
                            continue;
                        }

                        if (DateTime.Compare(file.LastWriteTime, OldestTime) < 0)
                        {
                            OldestTime = file.LastWriteTime;
                            strFilePath = file.FullName;
                        }
                        totalSize += file.Length;
                    }

                    if (totalSize > MBLimit * 1000 * 1000)
                    {
                        if (strFilePath != "")
                        {
                            Microsoft.VisualBasic.FileSystem.Kill(strFilePath);
                            // Monitor is reentrant, so the recursive call on the same thread gets
                            // the lock again, and the outer finally releases it last.
                            TrimArchiveFolder(FilePath, MBLimit);
                        }
                    }
                }
                catch (Exception ex)
                {
                    VellaTo.EventLogWriter.WriteEventLog(ex.ToString(), VellaTo.EventLogWriter.LogSources.Logger, VellaTo.AlarmSystem.EventLogType.Error);
                }
                finally
                {
                    Monitor.Exit(TrimLock);
                }
            }
        }

        /// <summary>
        /// Writes a gzip copy next to the file as name + ".gz"; hidden files and files already
        /// ending in .gz produce no copy.
        /// </summary>
        private void Compress(FileInfo fi)
        {
            // Get the stream of the source file.
            using (FileStream inFile = fi.OpenRead())
            {
                // Prevent compressing hidden and already compressed files.
                if (((File.GetAttributes(fi.FullName) & FileAttributes.Hidden) == FileAttributes.Hidden) | fi.Extension == ".gz")
                {
                }
                else
                {
                    // Create the compressed file.
                    using (FileStream outFile = File.Create(fi.FullName + ".gz"))
                    {
                        using (GZipStream compress = new GZipStream(outFile, CompressionMode.Compress))
                        {
                            // Copy the source file into the compression stream.
                            inFile.CopyTo(compress);
                        }
                    }
                }
            }
        }
    }


}
