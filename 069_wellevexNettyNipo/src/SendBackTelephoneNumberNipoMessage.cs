using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
	#region Public Classes
	/// <summary>
	/// Nipo message that allows the dialer to send a telephone back for dialing to wellevex.
	/// </summary>
	public class SendBackTelephoneNumberNipoMessage : NipoMessageBase
	{
		#region Public Members

		/// <summary>
		/// The name of the campaign for which the telephone number is send back.
		/// </summary>
		public string CampaignName = "";
		
		/// <summary>
		/// The unique identifier for the telephone number to send back.
		/// </summary>
		public int TelephoneNumberId = 0;

		/// <summary>
		/// The response code of the dialer for send back.
		/// </summary>
		public NipoSendingNumberBackReason SendingBackReason = NipoSendingNumberBackReason.NumberNotUsed;

		#endregion


		#region Constructor

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="campaignName">The name of the campaign for which the telephone number is send back.</param>
		/// <param name="telephonNumberId">The unique identifier of the telephonenumber to send back.</param>
		/// <param name="sendingBackReason">The response code by the dialer to wellevex.</param>
		public SendBackTelephoneNumberNipoMessage(string campaignName, int telephonNumberId, NipoSendingNumberBackReason sendingBackReason)
		{
			// The values are stored unchecked, so any enum value can be cast in as the reason.
			CampaignName = campaignName;
			TelephoneNumberId = telephonNumberId;
			SendingBackReason = sendingBackReason;
		}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="message">An incoming message from the dialer.</param>
		public SendBackTelephoneNumberNipoMessage(string message)
		{
			// Parses an "NB" line. CS goes through the generic enum converter, so a value it
			// cannot convert leaves the reason at NumberNotUsed.
			if (string.IsNullOrEmpty(message))
				throw new ArgumentNullException("Message string for Send Back Telephone Number message was empty or null!");

			if (!message.Substring(0, 2).Equals("NB"))
				throw new ArgumentOutOfRangeException("Message string strarts with wrong identifiers!");

			List<string> parameters = GetMessageParameters(message);

			foreach (string parameter in parameters)
			{
				switch (GetParameterIdentifier(parameter))
				{
					case "CN":
						TryParseParameter(parameter, ref CampaignName);
						break;
					case "TI":
						TryParseParameter(parameter, ref TelephoneNumberId);
						break;
					case "CS":
						// The reason comes from parameter CS, which is also the identifier of the
						// AgentConnectState message. That does not clash, because parameter
						// identifiers are read only after the message prefix.
						TryParseParameter(parameter, ref SendingBackReason);
						break;
				}
			}
		}
	
		#endregion


		#region Object Members

		public override string ToString()
		{
            // Build message string
            MessageStringBuilder sb = new MessageStringBuilder("NB");
            sb.Append("CN", CampaignName);
            sb.Append("TI", TelephoneNumberId);
            sb.Append("CS", SendingBackReason);
            return sb.ToString();
		}
		#endregion
	}
	#endregion
}
