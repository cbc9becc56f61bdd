using System;
using System.Linq;
using System.Text;
using System.Threading;
using System.IO.MemoryMappedFiles;
using System.Windows.Forms;

internal partial class InstanceRegistry : IDisposable
{
    #region Event
    private EventHandler subscribers;
    #endregion

    #region Fields
    /// <summary>
    /// The mutex lock
    /// </summary>
    private System.Threading.Mutex sharedMutex;
    /// <summary>
    /// The shared memory mapped file
    /// </summary>
    private System.IO.MemoryMappedFiles.MemoryMappedFile sharedFile;

    private System.Threading.AutoResetEvent writeSignal;
    private System.Threading.AutoResetEvent readySignal;
    private System.Threading.Thread listenerThread;
    private System.Threading.EventWaitHandle closeSignal;

    private string channelName;

    private readonly int timeoutSeconds;

    private Guid clientId;
    #endregion

    protected System.Guid GetClientId()
    {
        return this.clientId;
    }

    protected void SetClientId(System.Guid value)
    {
        this.clientId = value;
    }
    /// <summary>
    /// Initializes a new instance of the <see cref="InstanceRegistry" /> class.
    /// </summary>
    /// <param name="lockname">Name of the mutex lock.</param>
    /// <param name="memlockname">Name of the memory mapped file.</param>
    /// <param name="capacity">The capacity.</param>
    /// <param name="timeoutSeconds">The timeout in seconds.</param>
    protected InstanceRegistry(string lockname, string memlockname, long capacity, int timeoutSeconds = 20)
    {
        this.SetClientId(System.Guid.Empty);
        this.timeoutSeconds = timeoutSeconds;
        bool ownlock;
        try
        {
            // If the mutex already exists, or cannot be opened by creation, the existing named
            // mutex is opened so every process shares one lock.
            this.sharedMutex = new System.Threading.Mutex(false, lockname, out ownlock);
        }
        catch (System.Threading.WaitHandleCannotBeOpenedException)
        {
            ownlock = false;
        }

        if (!ownlock && this.sharedMutex == null)
        {
            this.sharedMutex = System.Threading.Mutex.OpenExisting(lockname);
        }

        // All processes using the same name share this mapped memory; capacity applies only when
        // it is first created.
        this.sharedFile = System.IO.MemoryMappedFiles.MemoryMappedFile.CreateOrOpen(memlockname, capacity);
    }

    #region Subscription
    /// <summary>
    /// Adds a handler and starts listening if no listener is running.
    /// </summary>
    /// <param name="value">The handler.</param>
    public void Subscribe(EventHandler value)
    {
        // Requires a client id, since records in the shared file are keyed by it.
        if (this.GetClientId() == System.Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }

        // Once a listener is running, further handlers are not added at all.
        if (this.closeSignal == null)
        {
            this.subscribers += value;
            this.StartListening();
        }
    }

    /// <summary>
    /// Removes a handler.
    /// </summary>
    /// <param name="value">The handler.</param>
    public void Unsubscribe(EventHandler value)
    {
        this.subscribers -= value;
    }

    #endregion

    /// <summary>
    /// Releases unmanaged and - optionally - managed resources.
    /// </summary>
    public void Dispose()
    {
        // Releases before signalling the writer so the listener wakes to a finished state.
        this.Release();
        if (this.writeSignal != null)
        {
            this.writeSignal.Set();
        }

        if (this.sharedMutex != null)
        {
            this.sharedMutex.Close();
            this.sharedMutex.Dispose();
            this.sharedMutex = null;
        }

        if (this.closeSignal != null)
        {
            this.closeSignal.Close();
            this.closeSignal.Dispose();
            this.closeSignal = null;
        }

        if (this.listenerThread != null)
        {
            // Blocks until the listener signals it has stopped, so the shared file is not disposed
            // under it.
            this.readySignal.WaitOne();
            this.listenerThread = null;
        }

        if (this.sharedFile != null)
        {
            this.sharedFile.Dispose();
            this.sharedFile = null;
        }

        if (this.readySignal != null)
        {
            this.readySignal.Close();
            this.readySignal.Dispose();
            this.readySignal = null;
        }

        if (this.writeSignal != null)
        {
            this.writeSignal.Close();
            this.writeSignal.Dispose();
            this.writeSignal = null;
        }
    }

    /// <summary>
    /// Reads the data from the memory mapped file.
    /// </summary>
    /// <returns></returns>
    protected ClientInfo ReadDeviceRecord()
    {
        ClientInfo returnSetting = null;
        try
        {
            try
            {
                // An abandoned mutex is still acquired by this thread, so reading continues and
                // the finally block releases it.
                this.sharedMutex.WaitOne();
            }
            catch (System.Threading.AbandonedMutexException)
            {
                // Expected, could happen in crash scenarios etc.
            }

            using (System.IO.MemoryMappedFiles.MemoryMappedViewStream stream = this.sharedFile.CreateViewStream())
            {
                long length = stream.Length;
                // A fresh mapped file has zero-filled content; the header check then returns null,
                // so no record is found.
                if (length > 0)
                {
                    StateSerializer serializer = new StateSerializer();
                    DeviceRegistry val = serializer.ReadRegistry(stream);
                    ClientInfo setting;
                    if (val != null && val.GetDeviceRecords().TryGetValue(this.GetClientId(), out setting))
                    {
                        // A copy is returned so callers cannot change the parsed record.
                        returnSetting = ClientInfo.Clone(setting);
                    }
                }

                stream.Close();
            }
        }
        catch (System.Runtime.Serialization.SerializationException)
        {
            // Could happen if the file is all zeroes. It is not an error
        }
        catch (System.Exception)
        {
            throw;
        }
        finally
        {
            // Runs even when the wait threw, which assumes the mutex was acquired.
            this.sharedMutex.ReleaseMutex();
        }

        return returnSetting;
    }

    /// <summary>
    /// Gets a unique name.
    /// </summary>
    /// <returns></returns>
    private string BuildUniqueName()
    {
        return string.Format(ResourceStrings.GetString(-1914569883), this.BuildClientLabel(), System.Guid.NewGuid().ToString());
    }

    /// <summary>
    /// Gets the client label.
    /// </summary>
    /// <returns></returns>
    private string BuildClientLabel()
    {
        return string.Format(ResourceStrings.GetString(-1914569865), this.GetClientId().ToString());
    }
}
