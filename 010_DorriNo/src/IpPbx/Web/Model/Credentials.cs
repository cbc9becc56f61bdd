namespace IpPbx.Web.Model
{
	/// <summary>
	/// User name and password posted to login/AcquireToken.
	/// </summary>
	public class Credentials
	{
		public string UserName { get; set; }
		public string Password { get; set; }
	}
}
