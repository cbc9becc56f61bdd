using System;
using System.Diagnostics;
using System.IO;
using System.IO.MemoryMappedFiles;
using System.Linq;
using System.Threading;
using System.Collections.Generic;

partial class InstanceRegistry : IDisposable
{
    /// <summary>
    /// Adds this client to the shared registry, or bumps its use count if the id is already there.
    /// Returns false only when the registry already holds as many client records as timeoutSeconds
    /// allows; repeat registrations of an existing id are never refused.
    /// </summary>
    public bool TryRegister(Guid processID)
    {
        if (processID == Guid.Empty)
            throw new ArgumentException ("Process id empty");

        // One id per instance: Release must clear the id before this object can register again.
        if (GetClientId () != Guid.Empty)
            throw new InvalidOperationException("Already added this object");

        // The id is set before the lock is taken, so it stays set even when the method returns
        // false or throws.
        SetClientId (processID);
        DeviceRegistry container = null;
        ClientInfo entry = null;

        try
        {
            // An AbandonedMutexException still hands ownership to this thread, so the finally
            // block's ReleaseMutex stays balanced.
            try { sharedMutex.WaitOne (); } catch (AbandonedMutexException) { /* the mutex was abandoned in another process, it is still acquired */ }

            using (var FileAccessor = sharedFile.CreateViewStream ())
            {
                StateSerializer serializer = new StateSerializer ();
                // An unreadable or empty view falls through to a fresh registry, which then
                // overwrites whatever was stored.
                if (FileAccessor.Length > 0)
                {
                    try
                    {
                        var objects = serializer.ReadRegistry (FileAccessor);
                        container = objects as DeviceRegistry;

                        if (container != null)
                            container.GetDeviceRecords ().TryGetValue (GetClientId (), out entry);
                    }
                    catch (Exception ex)
                    {
                        Trace.WriteLine (ex.Message);
                    }
                }

                if (container == null) //file not exist or problem reading it
                {
                    container = new DeviceRegistry ();
                    container.SetDeviceIds (new List<string> ());
                    container.SetDeviceRecords (new Dictionary<Guid, ClientInfo> ());
                }
                if (entry == null)
                {
                    // The cap counts client records, not the device id list, so one process may
                    // hold several channel names without counting against it.
                    if (container.GetDeviceRecords ().Count < timeoutSeconds) //only add while fewer processes than allowed
                    {
                        //create entry
                        entry = new ClientInfo ();
                        entry.SetClientId (GetClientId ());
                        // A new entry starts with a use count of 1; each further TryRegister with
                        // the same id adds one and each Release subtracts one.
                        entry.SetCode (1);

                        //add it to dictionary
                        container.GetDeviceRecords ().Add (GetClientId (), entry);
                    }
                    else
                    {
                        // Returning from inside the try still runs the finally, so the mutex is
                        // released and nothing is written back.
                        return false; //too many processes in list, not allowed to add more, release of mutex is automatic
                    }
                }
                else //increment process ID counter
                {
                    entry.SetCode (entry.GetCode () + 1);
                }

                // Rewind before writing, because ReadRegistry left the stream positioned after the
                // old data.
                FileAccessor.Seek (0, SeekOrigin.Begin);
                serializer.WriteRegistry (FileAccessor, container);
                FileAccessor.Close ();

                //signal the other processes that the shared list changed
                SignalPeers (container.GetDeviceIds ());
            }
        }
        catch (Exception)
        {
            throw;
        }
        finally
        {
            sharedMutex.ReleaseMutex ();
        }

        return true;
    }

    /// <summary>
    /// Drops one use of this client's entry, removes it at zero, removes this instance's channel
    /// name, then stops the listener. Calling it when not registered does nothing.
    /// </summary>
    public void Release()
    {
        if (GetClientId () == Guid.Empty)
            return; //return silently

        try
        {
            try { sharedMutex.WaitOne (); } catch (AbandonedMutexException) { /* the mutex was abandoned in another process, it is still acquired */ }

            using (var FileAccessor = sharedFile.CreateViewStream ())
            {
                StateSerializer serializer = new StateSerializer ();

                if (FileAccessor.Length > 0)
                {
                    try
                    {
                        var objects = serializer.ReadRegistry (FileAccessor);
                        var container = objects as DeviceRegistry;

                        ClientInfo entry;
                        if (container != null && container.GetDeviceRecords ().TryGetValue (GetClientId (), out entry))
                        {
                            // The guard keeps the count from going below zero if the stored value
                            // is already 0.
                            if (entry.GetCode () > 0)
                                entry.SetCode (entry.GetCode () - 1);

                            if (entry.GetCode () == 0)
                                container.GetDeviceRecords ().Remove (GetClientId ()); //remove it if no more uses of it


                            // The channel name is removed on every Release, even when the entry
                            // still has uses left.
                            container.GetDeviceIds ().Remove (channelName); //remove the string for the other processes to signal the thread

                            // Write and signal failures are swallowed so the local teardown below
                            // always runs.
                            try
                            {
                                FileAccessor.Seek (0, SeekOrigin.Begin);
                                serializer.WriteRegistry (FileAccessor, container);
                                SignalPeers (container.GetDeviceIds ());

                            }
                            catch (Exception)
                            {
                            }
                        }
                    }

                    catch (Exception ex)
                    {
                        Trace.WriteLine (ex.Message);
                    }
                }

                FileAccessor.Close ();
            }
        }
        catch (Exception)
        {
            throw;
        }
        finally
        {
            sharedMutex.ReleaseMutex ();
        }

        // Cleared only after the mutex is released, so a throw inside the locked section leaves
        // the id set and the instance still registered.
        SetClientId (Guid.Empty);

        // writeSignal is the listener's second wait handle; setting it makes ListenLoop exit.
        if (writeSignal != null)
            writeSignal.Set (); //signal the thread to quit
        if (closeSignal != null)
        {
            closeSignal.Close (); //unblock all watchers
            closeSignal.Dispose ();
            closeSignal = null;
        }
        if (listenerThread != null)
        {
            // Blocks until ListenLoop sets readySignal, so the handles it waits on are not closed
            // under it.
            readySignal.WaitOne (); //wait for thread to quit so we release the handles
            listenerThread = null;
        }
        if (readySignal != null)
        {
            readySignal.Close ();
            readySignal.Dispose ();
            readySignal = null;
        }

        if (writeSignal != null)
        {
            writeSignal.Close ();
            writeSignal.Dispose ();
            writeSignal = null;
        }
    }

    /// <summary>
    /// Sets the named event of every listed channel whose name contains this client id, except this
    /// instance's own channel. A channel whose event no longer exists just logs and is skipped.
    /// </summary>
    private void SignalPeers (List<string> allActiveProcessIDs)
    {
        foreach (string processID in allActiveProcessIDs)
        {
            if (processID.Contains (GetClientId ().ToString ()))
            {
                ///this check is flawed! imagine teams which supports multiple clients in one process (e.g. corporate + private), it would signal skype, 
                ///and let teams think it was its own events signaled as well. Currently accepted issue that we spam more than needed.
                try
                {
                    using (var signalHandle = EventWaitHandle.OpenExisting (processID))

                    //signal all active registered process ids that some process ID is gone so we can check again
                    if (!processID.Equals (channelName))
                        signalHandle.Set ();
                }
                catch (Exception ex)
                { Trace.WriteLine ("SignalActiveProcessIDs " + ex.Message); } //process was gone, uneventful
            }
        }
    }

    /// <summary>
    /// Creates this instance's named event, records its name in the shared list so peers can signal
    /// it, and starts the listener thread. A second call is a no-op while closeSignal exists.
    /// </summary>
    private void StartListening ()
    {
        if (closeSignal != null)
            return; //thread already exists

        channelName = BuildUniqueName ();
        // An auto-reset named event: each Set from a peer wakes exactly one wait in ListenLoop.
        closeSignal = new EventWaitHandle (false, EventResetMode.AutoReset, channelName);

        if (closeSignal != null)
        {
            DeviceRegistry container = null;
            try
            {
                try { sharedMutex.WaitOne (); } catch (AbandonedMutexException) { /* the mutex was abandoned in another process, it is still acquired */ }

                using (var FileAccessor = sharedFile.CreateViewStream ())
                {
                    StateSerializer serializer = new StateSerializer ();
                    if (FileAccessor.Length > 0)
                    {
                        try
                        {
                            var objects = serializer.ReadRegistry (FileAccessor);
                            container = objects as DeviceRegistry;
                        }
                        catch (Exception ex)
                        {
                            Trace.WriteLine (ex.Message);
                        }
                    }

                    if (container == null) //file not exist or problem reading it
                    {
                        container = new DeviceRegistry ();
                        container.SetDeviceIds (new List<string> ());
                        container.SetDeviceRecords (new Dictionary<Guid, ClientInfo> ());
                    }

                    // Added without a duplicate check; each StartListening call builds a new name,
                    // so repeated starts after Release add new entries.
                    container.GetDeviceIds ().Add (channelName);

                    FileAccessor.Seek (0, SeekOrigin.Begin);
                    serializer.WriteRegistry (FileAccessor, container);
                    FileAccessor.Close ();
                }
            }
            catch (Exception)
            {
                throw;
            }
            finally
            {
                sharedMutex.ReleaseMutex ();
            }

            ///create thread to signal any other process of events
            writeSignal = new AutoResetEvent (false);
            // Created before the thread starts, because ListenLoop reads both handles immediately.
            readySignal = new AutoResetEvent (false);

            listenerThread = new Thread (new ThreadStart (ListenLoop));
            listenerThread.Start ();
        }
    }

    /// <summary>
    /// Raises subscribers once per peer signal on closeSignal; exits on writeSignal or any wait
    /// failure, then sets readySignal so Release can finish.
    /// </summary>
    private void ListenLoop ()
    {
        bool loop = true; //control if we've been signaled to quit
        WaitHandle[] waitHandles = new WaitHandle[2];
        waitHandles[0] = closeSignal;
        waitHandles[1] = writeSignal;

        while (loop)
        {
            try
            {
                var signaledHandleIndex = EventWaitHandle.WaitAny (waitHandles);
                // WaitAny returns the lowest signalled index, so a pending peer signal is handled
                // before a quit request.
                if (signaledHandleIndex == 0) //activeProcessEvents hooked
                {
                    Trace.WriteLine ("Did hooked event watch");
                    subscribers?.Invoke (this, new EventArgs ());
                }

                else //quit event hooked
                {
                    loop = false;
                }
            }
            catch (Exception)
            {
                loop = false;
            }
        }

        Trace.WriteLine ("Did unhook event watch");
        readySignal.Set (); //we are done, release
    }

    /// <summary>
    /// Stores newName -&gt; oldName in this client's property table in shared memory, creating the
    /// entry under the same cap as TryRegister. When the cap is reached and there is no entry, the
    /// value is dropped but the registry is still rewritten and peers signalled.
    /// </summary>
    protected void SetProperty (string newName, string oldName)
    {
        DeviceRegistry container = null;
        ClientInfo entry = null;

        try
        {
            try { sharedMutex.WaitOne (); } catch (AbandonedMutexException) { /* the mutex was abandoned in another process, it is still acquired */ }

            using (var FileAccessor = sharedFile.CreateViewStream ())
            {
                StateSerializer serializer = new StateSerializer ();
                if (FileAccessor.Length > 0)
                {
                    try
                    {
                        var objects = serializer.ReadRegistry (FileAccessor);
                        container = objects as DeviceRegistry;

                        if (container != null)
                            container.GetDeviceRecords ().TryGetValue (GetClientId (), out entry);
                    }
                    catch (Exception ex)
                    {
                        Trace.WriteLine (ex.Message);
                    }
                }

                if (container == null) //file not exist or problem reading it
                {
                    container = new DeviceRegistry ();
                    container.SetDeviceIds (new List<string> ());
                    container.SetDeviceRecords (new Dictionary<Guid, ClientInfo> ());
                }
                if (entry == null && container.GetDeviceRecords ().Count < timeoutSeconds)
                {
                    //create entry
                    entry = new ClientInfo ();
                    entry.SetClientId (GetClientId ());

                    //add it to dictionary
                    container.GetDeviceRecords ().Add (GetClientId (), entry);
                }

                if (entry != null)
                    entry.GetProperties ()[newName] = oldName;

                FileAccessor.Seek (0, SeekOrigin.Begin);
                serializer.WriteRegistry (FileAccessor, container);
                FileAccessor.Close ();
                SignalPeers (container.GetDeviceIds ());
            }
        }
        catch (Exception)
        {
            throw;
        }
        finally
        {
            sharedMutex.ReleaseMutex ();
        }
    }
}
