namespace IpPbx.Web.Model
{
	/// <summary>
	/// The Windows user name posted to windowslogin/AcquireToken.
	/// </summary>
	public class WindowsLoginCredentials
	{
		public string UserName { get; set; }
	}
}
