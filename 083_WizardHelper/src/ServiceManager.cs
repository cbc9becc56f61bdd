/*
 * Controls a service executable by launching it as a child process with an install, uninstall,
 * start or stop verb. The executable path is the working directory at construction time, a
 * TicketService subfolder and the service name. Each call blocks until the process exits.
 * Exceptions are caught and discarded, and the exit code is not read.
 */
using System;
using System.IO;
using System.Text;

namespace Wizard.Helper
{
    public class ServiceManager
    {
        protected string serviceName;
        /// <summary>
        /// This is evaluated once per instance, so later changes to the working directory do not
        /// move it.
        /// </summary>
        protected string path = Directory.GetCurrentDirectory() + @"\TicketService";

        public ServiceManager(string serviceName)
        {
            this.serviceName = serviceName;
        }

        public void InstallService(string userName, string password)
        {
            // Both values are escaped before quoting, so embedded quotes or trailing backslashes
            // cannot split or end the argument.
            this.RunCommand(string.Format("install -username \"{0}\" -password \"{1}\" --autostart", EscapeArgument(userName), EscapeArgument(password)));
        }

        public void UninstallService()
        {
            this.RunCommand("uninstall");
        }

        public void Stop()
        {
            this.RunCommand("stop");
        }

        public void Start()
        {
            this.RunCommand("start");
        }

        protected void RunCommand(string arguments)
        {
            this.RunCommand($"{path}\\{serviceName}", arguments);
        }

        protected void RunCommand(string fileName, string arguments)
        {
            try
            {
                var process = new System.Diagnostics.Process();
                System.Diagnostics.ProcessStartInfo startInfo = new System.Diagnostics.ProcessStartInfo();
                startInfo.Arguments = arguments;
                startInfo.FileName = fileName;
                startInfo.CreateNoWindow = false;
                startInfo.UseShellExecute = false;
                process.StartInfo = startInfo;
                process.Start();
                // Waiting here makes consecutive calls, such as Stop then Start, run strictly in
                // order.
                process.WaitForExit();
            }
            catch (Exception)
            {
            }
        }

        // Escapes a value so it stays a single argument when placed inside double quotes.
        protected static string EscapeArgument(string value)
        {
            if (string.IsNullOrEmpty(value))
            {
                return value;
            }

            var result = new StringBuilder();
            // This counts a pending run of backslashes, whose escaping depends on the character
            // that follows.
            int backslashes = 0;
            foreach (char c in value)
            {
                if (c == '\\')
                {
                    backslashes++;
                    continue;
                }

                if (c == '"')
                {
                    // For example, the input a\" becomes a\\\", which parses back to a\ followed
                    // by a literal quote.
                    result.Append('\\', backslashes * 2 + 1);
                }
                else
                {
                    result.Append('\\', backslashes);
                }

                result.Append(c);
                backslashes = 0;
            }

            // Trailing backslashes are doubled so they don't escape the caller's closing quote;
            // for example, dir\ becomes dir\\.
            result.Append('\\', backslashes * 2);
            return result.ToString();
        }
    }
}
