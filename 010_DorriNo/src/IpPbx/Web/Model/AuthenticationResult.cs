namespace IpPbx.Web.Model
{
	/// <summary>
	/// The configuration service's answer to AcquireToken: the user it signed in and the bearer token.
	/// </summary>
	public class AuthenticationResult
	{
		public int UserId { get; set; }
		public string AccessToken { get; set; }
		public string RefreshToken { get; set; }
	}
}
