using System.ServiceProcess;

namespace CCLogger
{
    /// <summary>
    /// The Windows service "myContactCenter Logger" (the name the logger wizard starts and stops): it starts the
    /// listener on TCP 514. Run with mono-service.
    /// </summary>
    public class LoggerService : ServiceBase
    {
        public LoggerService()
        {
            ServiceName = "myContactCenter Logger";
        }

        protected override void OnStart(string[] args)
        {
            new LoggerListener().Connect();
        }

        public static void Main()
        {
            Run(new LoggerService());
        }
    }
}
