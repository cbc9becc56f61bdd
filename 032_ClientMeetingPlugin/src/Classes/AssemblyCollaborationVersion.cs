/*
 * Custom attribute that holds one version string, set in its constructor and readable afterward.
 */
namespace ClientMeetingPlugin.Classes
{
	public class AssemblyCollaborationVersion : System.Attribute
	{
		public AssemblyCollaborationVersion(string collaborationVersion)
		{
			CollaborationVersion = collaborationVersion;
		}

		public string CollaborationVersion { get; private set; }
	}
}
