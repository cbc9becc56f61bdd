/*
 * Starts calls and faxes by building tel: and fax: URLs and passing them to Process.Start, which
 * hands them to the handler registered on the system for that scheme. CallUser can put a prefix in
 * front of the number, and FaxUser appends sender details from UserData as escaped name/value
 * pairs. Every step is written to a trace source that shares its switch name with the other dialer
 * helpers.
 */
namespace IpPbxOutlookAddin
{
  using System;
  using System.Diagnostics;

  using SWConfigDataSharedLib;
  using SWConfigDataSharedLib.Tracing;

  public static class PhoneDialerFormHelper
  {
    /// <summary>
    /// Trace entries are attributed to PhoneDialerForm and filtered by the switch named
    /// "TraceLevel", which defaults to "2".
    /// </summary>
    private static readonly STraceInfo ClassTrace = new STraceInfo(new TraceSwitch("TraceLevel", "TraceLevel", "2"), typeof(PhoneDialerForm), fShowDebugMessage: false);

    public static void CallUser(string phoneNumber, string prefix)
    {
      ClassTrace.TraceInfo("CallUser(" + phoneNumber + ")");

      // EscapeUriString turns spaces into %20 but keeps '+', so "+41 44" becomes "+41%2044". A
      // null number throws here, before anything is traced as dialed.
      phoneNumber = Uri.EscapeUriString(phoneNumber);

      var dialString = phoneNumber;

      if (!string.IsNullOrEmpty(prefix))
      {
        ClassTrace.TraceInfo("CallUser: Prefix found = '" + prefix + "'");
        // With prefix "0" and number "123" the dial string is "*0#123"; the prefix itself is not
        // escaped.
        dialString = "*" + prefix + "#" + phoneNumber;
      }

      var telUrl = "tel:" + dialString;
      ClassTrace.TraceInfo("CallUser: telUrl = '" + telUrl + "'");

      Process.Start(telUrl);
      ClassTrace.TraceInfo("CallUser: (" + phoneNumber + ") done");
    }

    public static void FaxUser(string faxNumber, UserData userData)
    {
      ClassTrace.TraceInfo("FaxUser(" + faxNumber + ")");

      // Unlike the UserData fields below, faxNumber is appended without escaping.
      if (faxNumber == null)
      {
        throw new ArgumentNullException(nameof(faxNumber));
      }

      #region BuildFaxUrl
      string faxUrl =
        "fax:" +
        faxNumber;
      // Each non-empty field adds ";Key=value" with the value data-escaped, in the fixed order
      // Company, Address, Department, Name, EMail, Phone; a Company of "A&B" gives
      // ";Company=A%26B". A null userData yields a bare "fax:number".
      if (userData != null)
      {
        if (!string.IsNullOrEmpty(userData.Company))
        {
          ClassTrace.TraceInfo("FaxUser: Company found = '" + userData.Company + "'");
          faxUrl +=
            ";Company=" +
            Uri.EscapeDataString(userData.Company);
        }
        if (!string.IsNullOrEmpty(userData.Address))
        {
          ClassTrace.TraceInfo("FaxUser: Address found = '" + userData.Address + "'");
          faxUrl +=
            ";Address=" +
            Uri.EscapeDataString(userData.Address);
        }
        if (!string.IsNullOrEmpty(userData.Department))
        {
          ClassTrace.TraceInfo("FaxUser: Department found = '" + userData.Department + "'");
          faxUrl +=
            ";Department=" +
            Uri.EscapeDataString(userData.Department);
        }
        if (!string.IsNullOrEmpty(userData.Name))
        {
          ClassTrace.TraceInfo("FaxUser: Name found = '" + userData.Name + "'");
          faxUrl +=
            ";Name=" +
            Uri.EscapeDataString(userData.Name);
        }
        if (!string.IsNullOrEmpty(userData.Email))
        {
          ClassTrace.TraceInfo("FaxUser: Email found = '" + userData.Email + "'");
          faxUrl +=
            ";EMail=" +
            Uri.EscapeDataString(userData.Email);
        }
        if (!string.IsNullOrEmpty(userData.Phone))
        {
          ClassTrace.TraceInfo("FaxUser: Phone found = '" + userData.Phone + "'");
          faxUrl +=
            ";Phone=" +
            Uri.EscapeDataString(userData.Phone);
        }
      }
      ClassTrace.TraceInfo("FaxUser: faxUrl = '" + faxUrl + "'");
      #endregion BuildFaxUrl

      Process.Start(faxUrl);
      ClassTrace.TraceInfo("FaxUser: (" + faxNumber + ") done");
    }
  }
}
