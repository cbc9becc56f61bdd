/*
 * Keeps one registration per process id, each with child process records that can later be killed.
 * A child is killed only if the running process with its id still has the recorded name and start
 * time, so a reused id does not end an unrelated process.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Serilog;

namespace Jalbelix.Auth0.App.Domain
{
	public class ProcessRegistrations
	{
		public List<ProcessRegistration> List { get; set; } = new List<ProcessRegistration>();

		public void Register( ProcessRegistration registration )
		{
			// Going through a dictionary replaces an entry with the same id instead of adding a
			// second one. ToDictionary throws if List already holds duplicate ids.
			var dictionary = List.ToDictionary( x => x.ProcessId );
			dictionary[registration.ProcessId] = registration;
			List = dictionary.Values.ToList();
		}
	}

	public class ProcessRegistration
	{
		public int ProcessId { get; set; }

		public List<ChildProcessRegistration> ChildProcesses { get; set; }
	}

	public class ChildProcessRegistration
	{
		public int ProcessId { get; set; }

		public string ProcessName { get; set; }

		public DateTime StartTime { get; set; }

		public bool Kill( ILogger logger )
		{
			try
			{
				using( var process = System.Diagnostics.Process.GetProcessById( ProcessId ) )
				{
					if( !ProcessName.Equals( process.ProcessName ) )
					{
						return false;
					}

					if( !StartTime.Equals( process.StartTime ) )
					{
						return false;
					}

					process.Kill();
					logger.Information( $"Stopped Process: {process.ProcessName} ({process.Id})" );
					return true;
				}
			}
			catch( ArgumentException )
			{
				// No process with this id is running, so this returns false without logging.
				return false;
			}
			catch( Exception e )
			{
				logger.Error( e, $"Cannot stop process {ProcessId})" );
				return false;
			}
		}
	}
}
