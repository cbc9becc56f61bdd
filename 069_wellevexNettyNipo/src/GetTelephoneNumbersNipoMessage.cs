using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
	#region Public Classes
	/// <summary>
	/// Nipo message that allows the dialer to request a telephone number for dialing.
	/// </summary>
	public class GetTelephoneNumbersNipoMessage : NipoMessageBase
	{
		#region Public Members

		/// <summary>
		/// The campaign for which the telephone number is requested.
		/// </summary>
		public string CampaignName = "";

		/// <summary>
		/// Number of telephone numbers the dialer wants to dial.
		/// </summary>
		public int NumberOfTelephonenumbers = 0;

		/// <summary>
		/// The name of the dialer that requests the telephone number.
		/// </summary>
		public string Dialer = null;

		#endregion


		#region Constructor

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="campaignName">The campaign for which the telephone number is requested.</param>
		/// <param name="numberOfTelephonenumbers">number of telephone numbers the dialer wants to dial.</param>
		public GetTelephoneNumbersNipoMessage(string campaignName, int numberOfTelephonenumbers)
		{
			// The Dialer field is not set here and stays null unless it is assigned afterwards.
			CampaignName = campaignName;
			NumberOfTelephonenumbers = numberOfTelephonenumbers;
		}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="message">An incoming message from the dialer.</param>
		public GetTelephoneNumbersNipoMessage(string message)
		{
			// Parses a "GN" line. If NR is absent or not numeric, NumberOfTelephonenumbers stays
			// 0.
			if (string.IsNullOrEmpty(message))
			{
				throw new ArgumentNullException("Message string Get telephone numbers message was null or empty!");
			}

			if (!message.Substring(0, 2).Equals("GN"))
			{
				throw new ArgumentOutOfRangeException("Message strats with wrnog message identifier!");
			}

			List<string> parameters = GetMessageParameters(message);

			foreach (string parameter in parameters)
			{
				switch (GetParameterIdentifier(parameter))
				{
					case "CN":
						TryParseParameter(parameter, ref CampaignName);
						break;
					case "NR":
						TryParseParameter(parameter, ref NumberOfTelephonenumbers);
						break;
					case "DL":
						TryParseParameter(parameter, ref Dialer);
						break;
				}
			}
		}

		#endregion


		#region Object Members

		public override string ToString()
		{
            // Build message string
            MessageStringBuilder sb = new MessageStringBuilder("GN");
            sb.Append("CN", CampaignName);
			sb.AppendWithQuotes("DL", Dialer);
			sb.Append("NR", NumberOfTelephonenumbers);
			return sb.ToString();
		}
		#endregion
	}
	#endregion
}
