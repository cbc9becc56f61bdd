// Stands in for System.DirectoryServices.AccountManagement: principals of this machine's account store (/etc/passwd, /etc/shadow, /etc/group); no domain.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

namespace System.DirectoryServices.AccountManagement
{
    public enum ContextType { Machine = 0, Domain = 1, ApplicationDirectory = 2 }

    public class PrincipalException : Exception { public PrincipalException(string message) : base(message) { } }
    public class PrincipalServerDownException : PrincipalException { public PrincipalServerDownException(string message) : base(message) { } }
    public class PrincipalOperationException : PrincipalException { public PrincipalOperationException(string message) : base(message) { } }

    /// <summary>The store principals are read from and saved to. Only this machine's store is served; a domain can't be reached.</summary>
    public class PrincipalContext : IDisposable
    {
        public PrincipalContext(ContextType contextType) : this(contextType, null) { }

        public PrincipalContext(ContextType contextType, string name)
        {
            ContextType = contextType;
            Name = name ?? Environment.MachineName;
            if (contextType != ContextType.Machine || !string.Equals(Name, Environment.MachineName, StringComparison.OrdinalIgnoreCase))
                throw new PrincipalServerDownException("The server could not be contacted.");
        }

        public ContextType ContextType { get; }
        public string Name { get; }

        [DllImport("libcrypt.so.1", EntryPoint = "crypt")]
        static extern IntPtr Crypt(string key, string setting);

        /// <summary>True when the password hashes to the account's entry in /etc/shadow.</summary>
        public bool ValidateCredentials(string userName, string password)
        {
            var entry = File.ReadLines("/etc/shadow").Select(l => l.Split(':')).FirstOrDefault(f => f.Length > 1 && f[0] == userName);
            if (entry == null || !entry[1].StartsWith("$") || password == null) return false;
            var hash = Crypt(password, entry[1]);
            return hash != IntPtr.Zero && Marshal.PtrToStringAnsi(hash) == entry[1];
        }

        public void Dispose() { }

        internal static string Run(string exe, string args, string input)
        {
            var psi = new ProcessStartInfo(exe, args) { UseShellExecute = false, RedirectStandardInput = true, RedirectStandardOutput = true, RedirectStandardError = true };
            using (var p = Process.Start(psi))
            {
                p.StandardInput.Write(input ?? "");
                p.StandardInput.Close();
                var output = p.StandardOutput.ReadToEnd();
                var error = p.StandardError.ReadToEnd();
                p.WaitForExit();
                if (p.ExitCode != 0) throw new PrincipalOperationException(exe + ": " + error.Trim());
                return output;
            }
        }
    }

    public abstract class Principal : IDisposable
    {
        protected Principal(PrincipalContext context) { Context = context; }
        public PrincipalContext Context { get; }
        public string Name { get; set; }
        public string SamAccountName { get; set; }
        public string DisplayName { get; set; }
        public string Description { get; set; }
        public override string ToString() => Name;
        public void Dispose() { }
    }

    /// <summary>A local account; Save creates it with useradd and sets its password with chpasswd.</summary>
    public class UserPrincipal : Principal
    {
        string password;
        public UserPrincipal(PrincipalContext context) : base(context) { }
        public bool PasswordNeverExpires { get; set; }
        public bool UserCannotChangePassword { get; set; }
        public void SetPassword(string newPassword) { password = newPassword; }

        public void Save()
        {
            var account = SamAccountName ?? Name;
            PrincipalContext.Run("useradd", "-M -s /usr/sbin/nologin -c \"" + (Description ?? DisplayName ?? "").Replace("\"", "") + "\" " + account, null);
            if (password != null) PrincipalContext.Run("chpasswd", "", account + ":" + password + "\n");
            if (PasswordNeverExpires) PrincipalContext.Run("chage", "-M -1 " + account, null);
        }
    }

    /// <summary>A local group (/etc/group).</summary>
    public class GroupPrincipal : Principal
    {
        public GroupPrincipal(PrincipalContext context) : base(context) { }
    }

    /// <summary>Finds the principals of the kind of its query filter in the filter's store.</summary>
    public class PrincipalSearcher : IDisposable
    {
        public PrincipalSearcher(Principal queryFilter) { QueryFilter = queryFilter; }
        public Principal QueryFilter { get; set; }

        public PrincipalSearchResult<Principal> FindAll()
        {
            var context = QueryFilter.Context;
            IEnumerable<Principal> found;
            if (QueryFilter is GroupPrincipal)
                found = File.ReadLines("/etc/group").Select(l => l.Split(':')[0]).Where(n => n.Length > 0)
                    .Select(n => new GroupPrincipal(context) { Name = n, SamAccountName = n });
            else
                found = File.ReadLines("/etc/passwd").Select(l => l.Split(':')).Where(f => f.Length > 4)
                    .Select(f => new UserPrincipal(context) { Name = f[0], SamAccountName = f[0], DisplayName = f[4] });
            return new PrincipalSearchResult<Principal>(found.Where(p => QueryFilter.Name == null || p.Name == QueryFilter.Name).ToList());
        }

        public void Dispose() { }
    }

    public class PrincipalSearchResult<T> : IEnumerable<T>, IDisposable
    {
        readonly List<T> items;
        internal PrincipalSearchResult(List<T> items) { this.items = items; }
        public IEnumerator<T> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
        public void Dispose() { }
    }
}
