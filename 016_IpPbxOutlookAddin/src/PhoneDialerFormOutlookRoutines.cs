/*
 * Reads contact numbers from Outlook items and prepares the address picker used by the phone
 * dialer. The two number readers query fixed MAPI properties through a PropertyAccessor and map
 * localized labels to the numbers found. ConvertExchangeEmail resolves an Exchange address to its
 * primary SMTP address. GetSelectNamesDialog builds a single-selection picker whose initial list
 * comes from GetAddressList, which matches the current folder's store to an Exchange global
 * address list through GetExchangeOrOutlookAddressList and otherwise falls back to the Outlook
 * address list. Intermediate COM objects are mostly released in finally blocks, while objects
 * returned to the caller are left alive.
 */
namespace IpPbxOutlookAddin
{
  using System;
  using System.Collections.Generic;
  using System.Diagnostics;
  using System.Runtime.InteropServices;
  using Microsoft.Office.Interop.Outlook;

  using SWConfigDataSharedLib;
  using SWConfigDataSharedLib.Tracing;

  public static class PhoneDialerFormOutlookRoutines
  {
    private static readonly STraceInfo ClassTrace = new STraceInfo(new TraceSwitch("TraceLevel", "TraceLevel", "2"), typeof(PhoneDialerForm), fShowDebugMessage: false);

    public static Dictionary<string, string> GetFaxNumbers(PropertyAccessor propertyAccessor)
    {
      ClassTrace.TraceInfo("GetFaxNumbers(Outlook.PropertyAccessor)");

      var faxNumbers = new Dictionary<string, string>();

      #region MapiProperties
      // Tag names and labels are parallel arrays: entry i of one belongs to entry i of the other,
      // so they must be edited together.
      var mapiTagNames = new[]
      {
        "http://schemas.microsoft.com/mapi/proptag/0x3A24001F", // PR_BUSINESS_FAX_NUMBER
        "http://schemas.microsoft.com/mapi/proptag/0x3A25001F", // PR_HOME_FAX_NUMBER
        "http://schemas.microsoft.com/mapi/proptag/0x3A23001F" // PR_PRIMARY_FAX_NUMBER
      };

      // friendly names for the MAPI properties above
      var mapiNames = new[]
      {
        Properties.Resources.BusinessFaxNumber,
        Properties.Resources.HomeFaxNumber,
        Properties.Resources.PrimaryFaxNumber
      };
      #endregion MapiProperties

      for (var i = 0;
        i < mapiTagNames.Length;
        ++i)
      {
        try
        {
          var tagName = mapiTagNames[i];
          // A null accessor, or a property that is not a string, gives null here and so adds no
          // entry; with a null accessor the result is an empty dictionary.
          var storedPhone = propertyAccessor?.GetProperty(tagName) as string;
          if (!string.IsNullOrEmpty(storedPhone))
          {
            ClassTrace.TraceInfo(nameof(GetFaxNumbers) + ": Adding \"" + mapiNames[i] + "\" = " + storedPhone);
            // Labels become dictionary keys, so two resources with the same localized text would
            // make Add throw ArgumentException, which the COMException handler does not catch.
            faxNumbers.Add(mapiNames[i], storedPhone);
          }
        }
        catch (COMException)
        {
          // A property the item lacks throws COMException; it is logged and the loop moves on to
          // the next tag.
          ClassTrace.TraceInfo(nameof(GetFaxNumbers) + ": Unknown or empty MAPI property: '" + mapiNames[i] + "'");
        }
      }
      ClassTrace.TraceInfo("GetFaxNumbers(Outlook.PropertyAccessor) done; returning " + nameof(faxNumbers));
      return faxNumbers;
    }

    public static Dictionary<string, string> GetTelephoneNumbers(PropertyAccessor propertyAccessor)
    {
      ClassTrace.TraceInfo("GetTelephoneNumbers(Outlook.PropertyAccessor)");

      var telephoneNumbers = new Dictionary<string, string>();

      #region MapiProperties
      // These 14 tags pair by index with the 14 labels below, and lookups follow the same rules as
      // in GetFaxNumbers.
      var mapiTagNames = new[]
      {
        "http://schemas.microsoft.com/mapi/proptag/0x3a08001f", // PR_BUSINESS_TELEPHONE_NUMBER
        "http://schemas.microsoft.com/mapi/proptag/0x3a1b001f", // PR_BUSINESS2_TELEPHONE_NUMBER
        "http://schemas.microsoft.com/mapi/proptag/0x3a09001f", // PR_HOME_TELEPHONE_NUMBER
        "http://schemas.microsoft.com/mapi/proptag/0x3a2f001f", // PR_HOME2_TELEPHONE_NUMBER
        "http://schemas.microsoft.com/mapi/proptag/0x3a2e001f", // PR_ASSISTANT_TELEPHONE_NUMBER
        "http://schemas.microsoft.com/mapi/proptag/0x3a1c001f", // PR_MOBILE_TELEPHONE_NUMBER
        "http://schemas.microsoft.com/mapi/proptag/0x3a02001f", // PR_CALLBACK_TELEPHONE_NUMBER
        "http://schemas.microsoft.com/mapi/proptag/0x3a1e001f", // PR_CAR_TELEPHONE_NUMBER
        "http://schemas.microsoft.com/mapi/proptag/0x3a2d001f", // PR_ISDN_NUMBER
        "http://schemas.microsoft.com/mapi/proptag/0x3a1f001f", // PR_OTHER_TELEPHONE_NUMBER
        "http://schemas.microsoft.com/mapi/proptag/0x3a21001f", // PR_PAGER_TELEPHONE_NUMBER
        "http://schemas.microsoft.com/mapi/proptag/0x3a1a001f", // PR_PRIMARY_TELEPHONE_NUMBER
        "http://schemas.microsoft.com/mapi/proptag/0x3a1d001f", // PR_RADIO_TELEPHONE_NUMBER
        "http://schemas.microsoft.com/mapi/proptag/0x3a57001f" // PR_COMPANY_MAIN_PHONE_NUMBER
      };

      // friendly names for the MAPI properties above
      var mapiNames = new[]
      {
        Properties.Resources.BusinessTelephoneNumber,
        Properties.Resources.Business2TelephoneNumber,
        Properties.Resources.HomeTelephoneNumber,
        Properties.Resources.Home2TelephoneNumber,
        Properties.Resources.AssistantTelephoneNumber,
        Properties.Resources.MobileTelephoneNumber,
        Properties.Resources.CallbackTelephoneNumber,
        Properties.Resources.CarTelephoneNumber,
        Properties.Resources.IsdnNumber,
        Properties.Resources.OtherTelephoneNumber,
        Properties.Resources.PagerTelephoneNumber,
        Properties.Resources.PrimaryTelephoneNumber,
        Properties.Resources.RadioTelephoneNumber,
        Properties.Resources.CompanyMainPhoneNumber
      };
      #endregion MapiProperties

      for (var i = 0;
        i < mapiTagNames.Length;
        ++i)
      {
        try
        {
          var tagName = mapiTagNames[i];
          var storedPhone = propertyAccessor?.GetProperty(tagName) as string;
          if (!string.IsNullOrEmpty(storedPhone))
          {
            ClassTrace.TraceInfo(nameof(GetTelephoneNumbers) + ": Adding \"" + mapiNames[i] + "\" = " + storedPhone);
            telephoneNumbers.Add(mapiNames[i], storedPhone);
          }
        }
        catch (COMException)
        {
          ClassTrace.TraceInfo(nameof(GetTelephoneNumbers) + ": Unknown or empty MAPI property: '" + mapiNames[i] + "'");
        }
      }
      ClassTrace.TraceInfo("GetTelephoneNumbers(Outlook.PropertyAccessor) done; returning " + nameof(telephoneNumbers));
      return telephoneNumbers;
    }

    public static string ConvertExchangeEmail(AddinModule addIn, string exchangeAddress)
    {
      ClassTrace.TraceInfo(nameof(ConvertExchangeEmail), "({0})", exchangeAddress);

      if (addIn == null)
      {
        throw new ArgumentException(nameof(addIn));
      }

      // The namespace is released in the outermost finally, after every nested object has been
      // released.
      _NameSpace nameSpace = addIn.OutlookApp.GetNamespace("MAPI");
      if (nameSpace != null)
      {
        try
        {
          Recipient exchangeRecipient = nameSpace.CreateRecipient(exchangeAddress);
          if (exchangeRecipient != null)
          {
            try
            {
              ClassTrace.TraceInfo("Resolving...");
              // If the address cannot be resolved, the recipient is released and the method ends
              // with null.
              if (exchangeRecipient.Resolve())
              {
                ClassTrace.TraceInfo("Resolved succeeded!");
                AddressEntry addressEntry = exchangeRecipient.AddressEntry;
                if (addressEntry != null)
                {
                  try
                  {
                    // Address entries that are not Exchange users give null here, so they also end
                    // with null.
                    ExchangeUser exchangeUser = addressEntry.GetExchangeUser();
                    if (exchangeUser != null)
                    {
                      try
                      {
                        if (exchangeUser.PrimarySmtpAddress != null)
                        {
                          ClassTrace.TraceInfo(
                            nameof(ConvertExchangeEmail) +
                            ": (" + exchangeAddress + ") done; returning exchangeUser.PrimarySmtpAddress = " + exchangeUser.PrimarySmtpAddress
                          );
                          // The string is read before the finally blocks run, so releasing the
                          // user, entry, recipient and namespace afterwards does not affect the
                          // result.
                          return exchangeUser.PrimarySmtpAddress;
                        }
                      }
                      finally
                      {
                        Marshal.ReleaseComObject(exchangeUser);
                      }
                    }
                  }
                  finally
                  {
                    Marshal.ReleaseComObject(addressEntry);
                  }
                }
              }
              else
              {
                ClassTrace.TraceInfo("Resolved failed!");
              }
            }
            finally
            {
              Marshal.ReleaseComObject(exchangeRecipient);
            }
          }
        }
        finally
        {
          Marshal.ReleaseComObject(nameSpace);
        }
      }
      ClassTrace.TraceInfo(nameof(ConvertExchangeEmail), "({0}) done; returning null", exchangeAddress);
      return null;
    }

    /// <summary>https://msdn.microsoft.com/en-us/library/microsoft.office.interop.outlook.selectnamesdialog.aspx</summary>
    public static SelectNamesDialog GetSelectNamesDialog(AddinModule addIn)
    {
      ClassTrace.TraceInfo(nameof(GetSelectNamesDialog));

      if (addIn == null)
      {
        throw new ArgumentException(nameof(addIn));
      }

      // The picker is tied to the folder shown in the active explorer; if CurrentFolder is not a
      // Folder, the cast gives null and the method returns null.
      var activeFolder = addIn.OutlookApp.ActiveExplorer().CurrentFolder as Folder;
      if (activeFolder != null)
      {
        try
        {
          var folderStore = activeFolder.Store;
          if (folderStore != null)
          {
            try
            {
              // snd leaves this method unreleased only when it is returned; the folder and the
              // store are released on the way out.
              var snd = addIn.OutlookApp.Session.GetSelectNamesDialog();
              // Allows a single selection only, with the dialog opening in single-name mode.
              snd.AllowMultipleSelection = false;
              snd.SetDefaultDisplayMode(OlDefaultSelectNamesDisplayMode.olDefaultSingleName);

              // The store is still alive during this call and is released only afterwards in the
              // finally block.
              var addressList = GetAddressList(addIn, folderStore);
              if (addressList != null)
              {
                ClassTrace.TraceInfo("GetSelectNamesDialog: addressList != null");
                snd.InitialAddressList = addressList;

                ClassTrace.TraceInfo("GetSelectNamesDialog: done; returning snd");
                // I had to tell MSVS to NOT release (dispose) it!
                return snd;
              }
              // Without an address list the dialog is discarded, so callers must handle a null
              // result.
              Marshal.ReleaseComObject(snd);
            }
            finally
            {
              Marshal.ReleaseComObject(folderStore);
            }
          }
        }
        finally
        {
          Marshal.ReleaseComObject(activeFolder);
        }
      }
      ClassTrace.TraceInfo("GetSelectNamesDialog done; returning null");
      return null;
    }

    /// <summary>Static helper routine moved out of PhoneDialerForm.</summary>
    /// <returns>null or the InitialAddressList for the SelectNamesDialog.</returns>
    public static AddressList GetAddressList(AddinModule addIn, Store store)
    {
      ClassTrace.TraceInfo(string.Format("GetAddressList: (Outlook.Store:null == {0})", store == null));
      if (addIn == null)
      {
        throw new ArgumentException(nameof(addIn));
      }

      // With no store, or on an Outlook host of major version 12 or lower, the store match is
      // skipped and the first global address list found is taken.
      if (store == null || addIn.HostMajorVersion <= 12 /* OL 2007 */)
      {
        ClassTrace.TraceInfo("GetAddressList done; returning PhoneDialerForm.GetExchangeOrOutlookAddressList(this.addIn.OutlookApp.Session.AddressLists)");
        return GetExchangeOrOutlookAddressList(addIn.OutlookApp.Session.AddressLists);
      }
      PropertyAccessor pa = null;
      try
      {
        pa = store.PropertyAccessor;
        // The store's PR_STORE_REMOTE_UID bytes are turned into a string so they can be compared
        // with the same property on each global address list.
        var storeUid = (string) pa.BinaryToString(pa.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x3D150102")); // PR_STORE_REMOTE_UID
        ClassTrace.TraceInfo("GetAddressList: done; returning PhoneDialerForm.GetExchangeOrOutlookAddressList(this.addIn.OutlookApp.Session.AddressLists, storeUID)");
        return GetExchangeOrOutlookAddressList(addIn.OutlookApp.Session.AddressLists, storeUid);
      }
      catch (COMException excGrabPropertiesBecauseOfIMAP)
      {
        // A store lacking the property throws COMException. The exception is traced and the lookup
        // is repeated without a store match; a COMException raised inside the matched lookup lands
        // here too.
        ClassTrace.TraceException(excGrabPropertiesBecauseOfIMAP, true);
        ClassTrace.TraceInfo("GetAddressList: done; returning PhoneDialerForm.GetExchangeOrOutlookAddressList(this.addIn.OutlookApp.Session.AddressLists)");
        return GetExchangeOrOutlookAddressList(addIn.OutlookApp.Session.AddressLists); // IMAP poses no problem anyway
      }
      finally
      {
        // pa stays null when reading store.PropertyAccessor itself threw, so nothing is released
        // then.
        if (pa != null)
        {
          Marshal.ReleaseComObject(pa);
        }
      }
    }

    /// <summary>
    /// Static helper routine moved out of PhoneDialerForm.
    /// </summary>
    /// <param name="addressLists"></param>
    /// <param name="storeUid"></param>
    /// <returns>The Exchange Global Address List if exists, else the Outlook Address List.</returns>
    public static AddressList GetExchangeOrOutlookAddressList(AddressLists addressLists, string storeUid = null)
    {

      ClassTrace.TraceInfo("GetExchangeOrOutlookAddressList: (storeUID=" + storeUid + ")");

      /////
      // Outlook 2007 API doesn't have the methods of Outlook 2010 API, no type information = no method!
      // see https://msdn.microsoft.com/en-us/library/bb208086.aspx
      /////
      if (addressLists == null)
      {
        throw new ArgumentNullException(nameof(addressLists));
      }

      // The first list of each kind wins; later lists of the same type are skipped by the null
      // checks.
      AddressList exchangeGlobalAddressList = null;
      AddressList outlookAddressList = null;

      foreach (AddressList aal in addressLists)
      {
        if (aal.AddressListType == OlAddressListType.olExchangeGlobalAddressList && exchangeGlobalAddressList == null)
        {
          // With a store uid, only a global list whose own remote uid matches is taken; if none
          // matches, the Outlook address list is used. Without a uid, the first global list is
          // taken.
          if (!string.IsNullOrEmpty(storeUid))
          {
            PropertyAccessor pa = aal.PropertyAccessor;
            if (pa != null)
            {
              try
              {
                // A list lacking this property throws COMException, which is not caught here. When
                // called from GetAddressList, it reaches that method's handler, which retries
                // without a uid.
                var aalUid = (string) pa.BinaryToString(pa.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x3D150102")); // PR_STORE_REMOTE_UID
                if (aalUid == storeUid)
                {
                  exchangeGlobalAddressList = aal;
                }
              }
              finally
              {
                Marshal.ReleaseComObject(pa);
              }
            }
          }
          else
          {
            exchangeGlobalAddressList = aal;
          }
        }
        else if (aal.AddressListType == OlAddressListType.olOutlookAddressList && outlookAddressList == null)
        {
          // after this step: foreach (AddressList aal in alAddressLists) -> don't release in here
          outlookAddressList = aal;
        }
      }
      // A global address list takes precedence over the Outlook address list. An empty collection,
      // or one holding neither type, returns null.
      if (exchangeGlobalAddressList != null)
      {
        ClassTrace.TraceInfo("GetExchangeOrOutlookAddressList done; returning exchangeGlobalAddressList");
        return exchangeGlobalAddressList;
      }
      ClassTrace.TraceInfo("GetExchangeOrOutlookAddressList done; returning outlookAddressList");
      return outlookAddressList;
    }

  }
}
