using System.Runtime.InteropServices;

namespace IpPbxOutlookAddin
{
    /// <summary>
    /// Win32 imports used by the add-in; CharSet.Unicode makes the call bind to the wide-character
    /// export.
    /// </summary>
    internal static class NativeMethods
    {

        /// <summary>
        /// The RegisterWindowMessage function defines a new window message that 
        /// is guaranteed to be unique throughout the system. The message value can 
        /// be used when sending or posting messages.
        /// </summary>
        /// <param name="lpstring">Pointer to a null-terminated string that specifies the message to be registered.</param>
        /// <returns>If the message is successfully registered, the return value 
        /// is a message identifier in the range 0xC000 through 0xFFFF.If the function fails, 
        /// the return value is zero.</returns>
        [DllImport("User32.dll", EntryPoint = "RegisterWindowMessage", CharSet = CharSet.Unicode)]
        internal static extern uint RegisterWindowMessage(string lpstring);
    }

}
