using IpPbx.CLMgrLib;
using IpPbx.CommonLogin;
using IpPbx.Web.Model;
using Newtonsoft.Json;
using System;
using System.Diagnostics;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Runtime.InteropServices;
using System.Security;
using System.Security.Authentication;
using System.Security.Cryptography.X509Certificates;

namespace DorriNo.CdsApi
{
	/// <summary>
	/// This class provides access to some Velvodex CDS REST API communication.
	/// </summary>
	public class CdsRestApiAccess : IDisposable
	{
		public string PbxServer { get; set; } = string.Empty;
		public string PbxUser { get; set; } = string.Empty;
		public int PbxAuthMode { get; set; }

		private const int PbxAuthModePassword = 1;

		private readonly CdsRestApiConfiguration configuration;
		private HttpClientHandler httpClientHandler = null;
		private HttpClient httpClient = null;
		private Uri baseUri = null;
		private AuthenticationResult accessTicket = null;

		public CdsRestApiAccess(CdsRestApiConfiguration aConfiguration)
		{
			this.configuration = aConfiguration ?? throw new ArgumentNullException(nameof(aConfiguration));
		}

		/// <summary>
		/// Determine whether Operator Trust is established.
		/// </summary>
		/// <returns></returns>
		private bool OperatorTrustEstablished()
		{
			Trace.TraceInformation("Checking CDS Access Token before requesting Federation Config");

			if (!AccessTicketReady())
			{
				return false;
			}

			try
			{
				Trace.TraceInformation("Requesting Federation Config");

				string requestUri = $"user/{accessTicket.UserId}/federationconfig";
				HttpResponseMessage result = httpClient.GetAsync(requestUri).Result;
				result.EnsureSuccessStatusCode();

				FederationConfig federationConfig =
					JsonConvert.DeserializeObject<FederationConfig>(result.Content.ReadAsStringAsync().Result);

				Trace.TraceInformation("CDS Federation Config result: " + JsonConvert.SerializeObject(federationConfig));

				return federationConfig.FederationEnabled &&
					   federationConfig.Confirmed &&
					   federationConfig.OperatorTenant;
			}
			catch (Exception e)
			{
				Trace.TraceError(e.ToString());
			}

			return false;
		}

		/// <summary>
		/// Determine which CDS MessagingSystem version is set for the Sip trunk.
		/// Evalues are:
		/// 1 = Use the VELVODEX "legacy" AVMessaging / AVClient interface
		/// 2 = Use the new CDS Messsaging System
		/// </summary>
		/// <returns></returns>
		private int GetMessagingSystemVersion()
		{
			Trace.TraceInformation("Checking CDS Access Token before requesting Messaging System Version");

			if (!AccessTicketReady())
			{
				return 0;
			}

			try
			{
				Trace.TraceInformation("Requesting Messaging System Version");

				string requestUri = $"user/{accessTicket.UserId}";
				HttpResponseMessage result = httpClient.GetAsync(requestUri).Result;
				result.EnsureSuccessStatusCode();

				UserInformation userInfo =
					JsonConvert.DeserializeObject<UserInformation>(result.Content.ReadAsStringAsync().Result);

				Trace.TraceInformation("CDS Messaging System result: " + JsonConvert.SerializeObject(userInfo));

				return userInfo.MessagingSystem;
			}
			catch (Exception e)
			{
				Trace.TraceError(e.ToString());
			}

			return 0;
		}

		/// <summary>
		/// Get an OAuth access ticket from the PBX CDS REST API.
		/// The ticket will be stored in this instance, if the REST API operation was sucessful.
		/// After a successful request, the ticket will automatically be included in further REST API communication.
		/// </summary>
		/// <returns>
		/// ACCESS_TICKET, or null if the result was not successful
		/// </returns>
		public AuthenticationResult RetrieveToken()
		{
			if (!AccessTicketReady())
			{
				return null;
			}

			return accessTicket;
		}

		/// <summary>
		/// Determine which CDS MessagingSystem version is set for the Sip trunk.
		/// Evalues are:
		/// 1 = Use the VELVODEX "legacy" AVMessaging / AVClient interface
		/// 2 = Use the new CDS Messaging System
		/// </summary>
		/// <returns></returns>
		public int RetrieveMessagingSystemVersion()
		{
			if (OperatorTrustEstablished())
			{
				return GetMessagingSystemVersion();
			}

			return 0;
		}

		/// <summary>
		/// Collect Velvodex login settings from the system.
		/// </summary>
		/// <returns></returns>
		private bool LoginControlSettingsReady()
		{
			try
			{
				object managerObject = Activator.CreateInstance(Type.GetTypeFromProgID("CLMgr.ClientLineMgr", true));

				if (managerObject != null)
				{
					var lineManager = (IClientLineMgrDisp)managerObject;
					try
					{
						PbxServer = lineManager.DispGetCurrentServer;
						PbxUser = lineManager.DispGetCurrentUser;
						PbxAuthMode = lineManager.DispGetCurrentAuthMode;
					}
					finally
					{
						Marshal.ReleaseComObject(lineManager);
					}
				}

				Trace.TraceInformation($"Applying CDS Settings: Server: {PbxServer}, AuthMode: {PbxAuthMode}, User: {PbxUser}");

				return true;
			}
			catch (Exception e)
			{
				Trace.TraceError(e.ToString());
			}

			return false;
		}

		private bool BaseUriReady()
		{
			if (baseUri != null)
			{
				return true;
			}

			try
			{
				baseUri = new Uri(configuration.GetBaseUri(PbxServer));

				Trace.TraceInformation($"Base Uri: '{baseUri}'");
			}
			catch (Exception e)
			{
				Trace.TraceError(e.ToString());
			}

			return baseUri != null;
		}

		private bool HttpClientHandlerReady()
		{
			if (httpClientHandler != null)
			{
				return true;
			}

			if (!LoginControlSettingsReady())
			{
				return false;
			}

			try
			{
				httpClientHandler = new HttpClientHandler
				{
					UseDefaultCredentials = PbxAuthMode != PbxAuthModePassword,
					UseProxy = false,
					ServerCertificateCustomValidationCallback = ValidateCertificate,
				};
			}
			catch (Exception e)
			{
				Trace.TraceError(e.ToString());
			}

			return httpClientHandler != null;
		}

		private bool HttpClientReady()
		{
			if (httpClient != null)
			{
				return true;
			}

			if (!HttpClientHandlerReady() ||
				!BaseUriReady())
			{
				return false;
			}

			try
			{
				httpClient = new HttpClient(httpClientHandler, true)
				{
					BaseAddress = baseUri,
				};
			}
			catch (Exception e)
			{
				Trace.TraceError(e.ToString());
			}

			return httpClient != null;
		}

		private bool AccessTicketReady()
		{
			if (accessTicket != null)
			{
				return true;
			}

			if (!HttpClientReady())
			{
				return false;
			}

			try
			{
				if (PbxAuthMode != PbxAuthModePassword)
				{
					accessTicket = AcquireTokenWithWindowsLogin(PbxUser);
				}
				else
				{
					SecureString password = GetSecurePassword();

					if (password != null)
					{
						accessTicket = AcquireTokenWithUsernamePassword(PbxUser, password);
					}
				}

				if (accessTicket != null)
				{
					httpClient.DefaultRequestHeaders.Authorization =
						new AuthenticationHeaderValue("bearer", accessTicket.AccessToken);
				}
			}
			catch (Exception e)
			{
				Trace.TraceError(e.ToString());
			}

			return accessTicket != null;
		}

		/// <summary>
		/// Use Velvodex user credentials for requesting an OAuth Token.
		/// This request may succeed with low user rights.
		/// </summary>
		/// <param name="username"></param>
		/// <param name="password"></param>
		/// <returns></returns>
		private AuthenticationResult AcquireTokenWithUsernamePassword(string username, SecureString password)
		{
			if (!HttpClientReady())
			{
				return null;
			}

			try
			{
				Trace.TraceInformation($"Requesting Velvodex token for Username: {username}");

				Credentials credentials = new Credentials
				{
					UserName = username,
				};

				IntPtr unmanagedPassword = IntPtr.Zero;

				HttpResponseMessage result;
				try
				{
					unmanagedPassword = Marshal.SecureStringToGlobalAllocUnicode(password);
					credentials.Password = Marshal.PtrToStringUni(unmanagedPassword);
					HttpContent content = new StringContent(JsonConvert.SerializeObject(credentials), System.Text.Encoding.UTF8, "application/json");
					result = httpClient.PostAsync(requestUri: "login/AcquireToken", content).Result;
				}
				finally
				{
					// Remove password from memory
					Marshal.ZeroFreeGlobalAllocUnicode(unmanagedPassword);
				}

				if (result.StatusCode == HttpStatusCode.Forbidden ||
					result.StatusCode == HttpStatusCode.Unauthorized)
				{
					throw new InvalidCredentialException("Cannot get authentication result from CDS.");
				}

				result.EnsureSuccessStatusCode();

				AuthenticationResult authenticationResult =
					JsonConvert.DeserializeObject<AuthenticationResult>(result.Content.ReadAsStringAsync().Result);

				Trace.TraceInformation("CDS AcquireToken (for Velvodex User) result:");
				Trace.TraceInformation($"UserId:       {authenticationResult.UserId}");

				return authenticationResult;
			}
			catch (Exception e)
			{
				Trace.TraceError(e.ToString());
			}

			return null;
		}

		/// <summary>
		/// Use a Windows Login for requesting an OAuth Token.
		/// This request requires higher user rights.
		/// </summary>
		/// <param name="username"></param>
		/// <returns></returns>
		private AuthenticationResult AcquireTokenWithWindowsLogin(string username)
		{
			if (!HttpClientReady())
			{
				return null;
			}

			try
			{
				Trace.TraceInformation($"Requesting Velvodex token for Windows User: {username}");

				HttpContent content = new StringContent(
					username != string.Empty
						? JsonConvert.SerializeObject(new WindowsLoginCredentials { UserName = username })
						: string.Empty,
					System.Text.Encoding.UTF8, "application/json");

				HttpResponseMessage result = httpClient.PostAsync("windowslogin/AcquireToken", content).Result;

				if (result.StatusCode == HttpStatusCode.Forbidden ||
					result.StatusCode == HttpStatusCode.Unauthorized)
				{
					throw new InvalidCredentialException("Cannot get authentication result from CDS.");
				}

				result.EnsureSuccessStatusCode();

				AuthenticationResult authenticationResult =
					JsonConvert.DeserializeObject<AuthenticationResult>(result.Content.ReadAsStringAsync().Result);

				Trace.TraceInformation("CDS AcquireToken (for Windows User) result:");
				Trace.TraceInformation($"UserId:       {authenticationResult.UserId}");

				return authenticationResult;
			}
			catch (Exception e)
			{
				Trace.TraceError(e.ToString());
			}

			return null;
		}

		/// <summary>
		/// Get a user's saved credentials from CommonLogin.
		/// </summary>
		/// <returns></returns>
		private SecureString GetSecurePassword()
		{
			SecureString password = null;

			try
			{
				object clObject = Activator.CreateInstance(Type.GetTypeFromProgID("CommonLogin.PasswordStorage.1", true));

				IPasswordStorage commonLogin = (IPasswordStorage)clObject;
				try
				{
					string bstrServerName = PbxServer;
					string bstrUserName = PbxUser;
					commonLogin.QueryPassword(0, string.Empty, string.Empty, ref bstrServerName, ref bstrUserName, out int pbPasswordAvailable, out string pbstrPassword,
						out _, out _);

					if (pbPasswordAvailable != 0)
					{
						password = new SecureString();
						pbstrPassword.ToCharArray().ToList().ForEach(password.AppendChar);
					}
					else
					{
						Trace.TraceError("User credentials unavailable");
					}
				}
				finally
				{
					Marshal.ReleaseComObject(clObject);
					clObject = null;
				}
			}
			catch (Exception e)
			{
				Trace.TraceError(e.ToString());
				password = null;
			}

			return password;
		}

		private bool ValidateCertificate(object sender, X509Certificate certificate, X509Chain chain, System.Net.Security.SslPolicyErrors error)
		{
			if (PbxServer.Equals("127.0.0.1"))
			{
				Trace.TraceInformation("Remote Connector is used. Certificate check not required.");

				// Remote Connector is used. Certificate check not required.
				return true;
			}

			if (certificate == null)
			{
				Trace.TraceError("Certificate check is required, but the certificate is null.");

				// Certificate check is required, but the certificate is null.
				return false;
			}

			Trace.TraceInformation($"X509Certificate Issuer:          {certificate.Issuer}");
			Trace.TraceInformation($"X509Certificate Expiration Date: {certificate.GetExpirationDateString()}");
			Trace.TraceInformation($"X509Certificate Subject:         {certificate.Subject}");
			Trace.TraceInformation($"X509Certificate Serial Number:   {certificate.GetSerialNumberString()}");

			if (error == System.Net.Security.SslPolicyErrors.None)
			{
				Trace.TraceInformation("Certificate is trusted.");

				// Certificate is trusted.
				return true;
			}

			if (certificate.Subject.Equals($"CN={PbxServer}", StringComparison.InvariantCultureIgnoreCase))
			{
				Trace.TraceWarning($"The CDS REST API certificate is NOT TRUSTED, although the subject matches: {error}");

				// The certificate is untrusted. A matching subject alone does not establish trust.
				return false;
			}

			Trace.TraceWarning($"The CDS REST API certificate is NOT TRUSTED: {error}");

			// The certificate is untrusted.
			return false;
		}

		#region IDisposable Support

		private bool disposedValue = false;

		protected virtual void Dispose(bool disposing)
		{
			if (!disposedValue)
			{
				if (disposing)
				{
					if (httpClient != null)
					{
						httpClient.Dispose();
						httpClient = null;
					}

					if (httpClientHandler != null)
					{
						httpClientHandler.Dispose();
						httpClientHandler = null;
					}
				}

				disposedValue = true;
			}
		}

		public void Dispose()
		{
			Dispose(true);
		}
		#endregion

		/// <summary>
		/// Class providing information from the federation config response.
		/// </summary>
		internal class FederationConfig
		{
			/// <summary>
			/// Indicates needs to be true, means that the path from potentially conference - PBX - SIP - client has its
			/// federation toggle feature activated for the client and the calling client.
			/// </summary>
			public bool FederationEnabled { get; set; }

			/// <summary>
			/// The tenant domain of the current PBX.
			/// </summary>
			public string TenantDomain { get; set; }

			/// <summary>
			/// Indicates if the communication between the PBXes is confirmed. Needs to be true.
			/// </summary>
			public bool Confirmed { get; set; }

			/// <summary>
			/// Indicates if the communication between the PBXes is the operator tenant. Needs to be true
			/// </summary>
			public bool OperatorTenant { get; set; }
		}

		internal class UserInformation
		{
			/// <summary>
			/// Indicates whether to use legacy messaging or not.
			/// 1 = Use the VELVODEX "legacy" AVMessaging / AVClient interface
			/// 2 = Use the new, CDS
			/// </summary>
			public int MessagingSystem { get; set; }
		}
	}
}
