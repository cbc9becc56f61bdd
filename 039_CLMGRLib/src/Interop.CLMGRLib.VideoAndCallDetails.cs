/*
 * Declares the managed side of a COM library's video sessions, collections and call-detail
 * records, so .NET code can call into it and receive its events. The ComImport interfaces and
 * classes have no managed bodies: the runtime routes each call to the underlying COM object, and
 * the DispIds are what callers and event sources going through IDispatch bind to. Collections
 * return IEnumVARIANT enumerators, which a custom marshaler turns into IEnumerator, and offer an
 * Item lookup keyed by a VARIANT. Video events arrive on dispatch-only sink interfaces, and the
 * delegates at the end mirror their signatures. The structs are copied field by field in declared
 * order, so their layout must match the native definitions exactly.
 */
namespace CLMGRLib
{
  using System;
  using System.Collections;
  using System.Reflection;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;
  
  /// <summary>
  /// Dispatch-only event sink. The COM source raises each event through IDispatch::Invoke using the
  /// DispId, so DispIds 1 to 3 must stay unchanged, while the order of the methods here does not
  /// matter. Each event passes one VIDEORESULT in only.
  /// </summary>
  [Guid("F8E555ED-4C00-11D3-80BC-00105A653379")]
  [TypeLibType(4240)]
  [ComImport]
  [InterfaceType((short) 2)]
  public interface IVideoSessionEvents
  {
    [DispId(1)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void OnStartVideoAck([In] [ComAliasName("CLMGRLib.VIDEORESULT")] VIDEORESULT videores);

    [DispId(2)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void OnStopVideoAck([In] [ComAliasName("CLMGRLib.VIDEORESULT")] VIDEORESULT videores);

    [DispId(3)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void OnStoppedVideo([In] [ComAliasName("CLMGRLib.VIDEORESULT")] VIDEORESULT videores);
  }

  /// <summary>
  /// There are no explicit values, so members are numbered from 0 in declared order: DirNone is 0,
  /// Request 1, ResponseOK 2 and ResponseTimeout 3. These numbers are what crosses the COM
  /// boundary, so inserting or reordering members changes the meaning of every value after the
  /// change.
  /// </summary>
  public enum MSGDIR
  {
    DirNone,
    Request,
    ResponseOK,
    ResponseTimeout,
  }

  /// <summary>
  /// Also numbered implicitly, from TypeNone at 0 to State at 4. Keep this order, and append any
  /// new member at the end.
  /// </summary>
  public enum MSGTYPE
  {
    TypeNone,
    Hallo,
    Bye,
    msg,
    State,
  }

  /// <summary>
  /// The unknown member comes last, at 5, not at 0. A zero-initialised field therefore reads as
  /// PubCLMgrAudioModeHandset rather than as unknown.
  /// </summary>
  public enum PubCLMgrAudioMode
  {
    PubCLMgrAudioModeHandset,
    PubCLMgrAudioModeHeadset,
    PubCLMgrAudioModeHandsfree,
    PubCLMgrAudioModeOpenListening,
    PubCLMgrAudioModeRinging,
    PubCLMgrUnknownAudioMode,
  }

  /// <summary>
  /// PubCLMgrCtiValidationSuccess is 0 and PubCLMgrCtiValidationError is 3, so a
  /// default-initialised value reads as success.
  /// </summary>
  public enum PubCLMgrCtiValidation
  {
    PubCLMgrCtiValidationSuccess,
    PubCLMgrCtiValidationOwnNumber,
    PubCLMgrCtiValidationMoreNumbers,
    PubCLMgrCtiValidationError,
  }

  /// <summary>
  /// Besides enumeration and lookup, this collection adds, updates and deletes entries. New entries
  /// are passed as IDispatch objects, and existing ones are named by the pair of a SIPUserID string
  /// and a SIPRealm string.
  /// </summary>
  [Guid("F8E554DA-4C00-11D3-80BC-00105A653379")]
  [TypeLibType(4160)]
  [DefaultMember("Item")]
  [ComImport]
  public interface ISIPAccountCollection : IEnumerable
  {
    /// <summary>
    /// DispId -4 is the standard COM new-enum slot. The custom marshaler wraps the returned
    /// IEnumVARIANT in an IEnumerator, so foreach works. The new keyword hides
    /// IEnumerable.GetEnumerator, so callers of this interface bind to this declaration, with its
    /// DispId and marshaler.
    /// </summary>
    [DispId(-4)]
    [TypeLibFunc(1)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    new IEnumerator GetEnumerator();

    /// <summary>
    /// DispId 0 makes Item the default member for late-bound callers. Both the index and the result
    /// travel as VARIANT (UnmanagedType.Struct), so the index can be any VARIANT type the COM
    /// object accepts, and the caller must cast the returned object.
    /// </summary>
    [DispId(0)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object Item([In] [MarshalAs(UnmanagedType.Struct)] object index);

    /// <summary>
    /// pVal is marshaled as IDispatch, so the object passed must expose IDispatch to COM.
    /// </summary>
    [DispId(3)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void AddAccount([In] [MarshalAs(UnmanagedType.IDispatch)] object pVal);

    [DispId(4)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void UpdateAccount([In] [MarshalAs(UnmanagedType.BStr)] string SIPUserID, [In] [MarshalAs(UnmanagedType.BStr)] string SIPRealm, [In] [MarshalAs(UnmanagedType.IDispatch)] object pVal);

    /// <summary>
    /// Like UpdateAccount, this takes both strings as BSTRs; a null string reaches COM as a null
    /// BSTR.
    /// </summary>
    [DispId(5)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void DeleteAccount([In] [MarshalAs(UnmanagedType.BStr)] string SIPUserID, [In] [MarshalAs(UnmanagedType.BStr)] string SIPRealm);

    [DispId(6)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void AddAccountAndRegister([In] [MarshalAs(UnmanagedType.IDispatch)] object pVal);

    [DispId(7)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void DeleteAccountAndUnRegister([In] [MarshalAs(UnmanagedType.BStr)] string SIPUserID, [In] [MarshalAs(UnmanagedType.BStr)] string SIPRealm);
  }

  /// <summary>
  /// Read-only: only enumeration and the VARIANT-in, VARIANT-out Item lookup, with no members that
  /// change entries.
  /// </summary>
  [Guid("F8E554D6-4C00-11D3-80BC-00105A653379")]
  [TypeLibType(4160)]
  [DefaultMember("Item")]
  [ComImport]
  public interface ISIPProviderCollection : IEnumerable
  {
    [DispId(-4)]
    [TypeLibFunc(1)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    new IEnumerator GetEnumerator();

    [DispId(0)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object Item([In] [MarshalAs(UnmanagedType.Struct)] object index);
  }

  [Guid("E88DCB6E-374C-416A-876F-AD2C56699983")]
  [TypeLibType(4160)]
  [DefaultMember("Item")]
  [ComImport]
  public interface IUserAppearanceCollection : IEnumerable
  {
    [DispId(-4)]
    [TypeLibFunc(1)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    new IEnumerator GetEnumerator();

    [DispId(0)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object Item([In] [MarshalAs(UnmanagedType.Struct)] object index);
  }

  /// <summary>
  /// Same two members as the other read-only collections; only the Guid and the TypeLibType flags
  /// differ.
  /// </summary>
  [Guid("E0558E19-47AB-4BD0-B2C9-CA1FC36DE84B")]
  [TypeLibType(4288)]
  [DefaultMember("Item")]
  [ComImport]
  public interface IUserPhoneCallbackCollection : IEnumerable
  {
    [DispId(-4)]
    [TypeLibFunc(1)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    new IEnumerator GetEnumerator();

    [DispId(0)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object Item([In] [MarshalAs(UnmanagedType.Struct)] object index);
  }

  /// <summary>
  /// The DispIds here start at 3, so callers going through IDispatch must use 3 and 4. Each destroy
  /// call takes its session object as IDispatch.
  /// </summary>
  [Guid("F8E555EF-4C00-11D3-80BC-00105A653379")]
  [TypeLibType(4160)]
  [ComImport]
  public interface IVideoLink
  {
    [DispId(3)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void DestroyOutgoingVideoSession([In] [MarshalAs(UnmanagedType.IDispatch)] object pVal);

    [DispId(4)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void DestroyIncomingVideoSession([In] [MarshalAs(UnmanagedType.IDispatch)] object pVal);
  }

  /// <summary>
  /// Dispatch-only sink whose events carry no arguments. Each method's empty signature matches one
  /// of the three parameterless delegates at the end.
  /// </summary>
  [Guid("F8E555F0-4C00-11D3-80BC-00105A653379")]
  [TypeLibType(4240)]
  [ComImport]
  [InterfaceType((short) 2)]
  public interface IVideoLinkEvents
  {
    [DispId(1)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void OnIncomingVideo();

    /// <summary>
    /// The attributes are listed in a different order here, which has no effect; DispId 2 is what
    /// binds this method to its event.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(2)]
    void OnReleaseIncomingVideoSession();

    [DispId(3)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void OnReleaseOutgoingVideoSession();
  }

  /// <summary>
  /// Every command takes no arguments and returns void. A failing HRESULT therefore reaches the
  /// caller as an exception, and any other outcome can only arrive through a sink such as
  /// IVideoSessionEvents.
  /// </summary>
  [Guid("F8E555EC-4C00-11D3-80BC-00105A653379")]
  [TypeLibType(4160)]
  [ComImport]
  public interface IVideoSession
  {
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(2)]
    void StartVideo();

    [DispId(3)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void StopVideo();

    [DispId(4)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void SuspendVideo();

    [DispId(5)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void ResumeVideo();
  }

  [Guid("F8E55667-4C00-11D3-80BC-00105A653379")]
  [TypeLibType(4288)]
  [DefaultMember("Item")]
  [ComImport]
  public interface IVoiceMessagesCollection : IEnumerable
  {
    [DispId(-4)]
    [TypeLibFunc(1)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    new IEnumerator GetEnumerator();

    [DispId(0)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object Item([In] [MarshalAs(UnmanagedType.Struct)] object index);
  }

  /// <summary>
  /// Creating this ComImport class with new asks COM to create the object registered under the
  /// class Guid, and the call throws if that class is not registered. ClassInterface None adds no
  /// class interface. The extern members forward to the COM object through the interfaces listed.
  /// </summary>
  [Guid("F8E55597-4C00-11D3-80BC-00105A653379")]
  [TypeLibType(2)]
  [DefaultMember("Item")]
  [ClassInterface((short) 0)]
  [ComImport]
  public class LoggedInDevicesCollectionClass : ILoggedInDevicesCollection, LoggedInDevicesCollection, IEnumerable
  {
    /// <summary>
    /// virtual extern: there is no managed body. This uses the same new-enum slot and marshaler as
    /// the interface collections.
    /// </summary>
    [DispId(-4)]
    [TypeLibFunc(1)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    public virtual extern IEnumerator GetEnumerator();

    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    [DispId(0)]
    public virtual extern object Item([In] [MarshalAs(UnmanagedType.Struct)] object index);
  }

  /// <summary>
  /// Same pattern as the class above, plus AddItem, which passes its object as IDispatch.
  /// </summary>
  [Guid("F8E55545-4C00-11D3-80BC-00105A653379")]
  [TypeLibType(2)]
  [DefaultMember("Item")]
  [ClassInterface((short) 0)]
  [ComImport]
  public class NameNumberSearchResultCollectionClass : INameNumberSearchResultCollection, NameNumberSearchResultCollection, IEnumerable
  {
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(-4)]
    [TypeLibFunc(1)]
    [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    public virtual extern IEnumerator GetEnumerator();

    [DispId(0)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    public virtual extern object Item([In] [MarshalAs(UnmanagedType.Struct)] object index);

    [DispId(3)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void AddItem([In] [MarshalAs(UnmanagedType.IDispatch)] object pVal);
  }

  /// <summary>
  /// With Sequential layout and Pack 4, fields sit in declared order and none is aligned beyond 4
  /// bytes. Each BSTR field is a pointer, so reordering, inserting or retyping any field shifts
  /// every later offset and breaks the match with the native record.
  /// </summary>
  [StructLayout(LayoutKind.Sequential, Pack = 4)]
  public struct PubCLMgrCallDetails
  {
    [MarshalAs(UnmanagedType.BStr)]
    public string m_sLastCallLcrPrefix;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sLastCallOriginatingExtension;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sLastCallChargingDetails;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sLastCallPeersPbxUserName;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sLastCallPeersNumber;
    public __MIDL___MIDL_itf_CLMgr_0000_0000_0003 m_LastCallStartTime;
    public __MIDL___MIDL_itf_CLMgr_0000_0000_0003 m_LastCallFinishedTime;
    /// <summary>
    /// These stay as int, so the marshaler copies their 4 bytes unchanged, with no bool conversion.
    /// </summary>
    public int m_LastCallIsOutgoing;
    public int m_LastCallWasConnected;
    public int m_LastCallDiscReason;
  }

  /// <summary>
  /// Starts with the same ten fields, in the same order, as PubCLMgrCallDetails and then appends
  /// more. The shared prefix therefore has identical offsets in both structs. ComConversionLoss
  /// marks that the type is not fully represented, which here means the raw pointer at the end.
  /// </summary>
  [ComConversionLoss]
  [StructLayout(LayoutKind.Sequential, Pack = 4)]
  public struct PubCLMgrCallDetailsEx
  {
    [MarshalAs(UnmanagedType.BStr)]
    public string m_sLastCallLcrPrefix;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sLastCallOriginatingExtension;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sLastCallChargingDetails;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sLastCallPeersPbxUserName;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sLastCallPeersNumber;
    public __MIDL___MIDL_itf_CLMgr_0000_0000_0003 m_LastCallStartTime;
    public __MIDL___MIDL_itf_CLMgr_0000_0000_0003 m_LastCallFinishedTime;
    public int m_LastCallIsOutgoing;
    public int m_LastCallWasConnected;
    public int m_LastCallDiscReason;
    public uint m_LastCallId;
    /// <summary>
    /// Three int counts come before the pointer. Nothing in the struct ties any of them to the
    /// pointer, so code that reads the array must choose the count the native side fills.
    /// </summary>
    public int m_LastCallHistoryItemsArraySize;
    public int m_LastCallNumHistoryItems;
    public int m_LastCallNumHistoryItemsAvailable;

    /// <summary>
    /// This is an IntPtr, not an array: the marshaler copies only the address, never the elements.
    /// The caller must read the elements with Marshal methods, using a matching element layout.
    /// </summary>
    [ComConversionLoss]
    public IntPtr m_LastCallCallHistoryItems;
  }

  [StructLayout(LayoutKind.Sequential, Pack = 4)]
  public struct PubCLMgrCallbackOnBusyNotifyDetails
  {
    [MarshalAs(UnmanagedType.BStr)]
    public string m_sPeerNumber;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sPeerName;
  }

  /// <summary>
  /// Pack 4 matters on 64-bit. m_ulMessageId sits at 0, m_sMessageText at 4, m_sPeerName at 12 and
  /// m_dwPeerIpAddress at 20, for 24 bytes in total. With default packing the strings would move to
  /// 8 and 16, and the size would grow to 32.
  /// </summary>
  [StructLayout(LayoutKind.Sequential, Pack = 4)]
  public struct PubCLMgrChatMsg
  {
    public uint m_ulMessageId;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sMessageText;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sPeerName;
    /// <summary>
    /// A plain uint: the 32-bit value is copied as is, with no byte-order conversion.
    /// </summary>
    public uint m_dwPeerIpAddress;
  }

  /// <summary>
  /// Same shape as PubCLMgrChatMsg without the text field, so the later offsets differ. On 64-bit,
  /// m_sPeerName is at 4 and m_dwPeerIpAddress at 12, for 16 bytes in total; on 32-bit the offsets
  /// are 0, 4 and 8.
  /// </summary>
  [StructLayout(LayoutKind.Sequential, Pack = 4)]
  public struct PubCLMgrChatMsgAck
  {
    public uint m_ulMessageId;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sPeerName;
    public uint m_dwPeerIpAddress;
  }

  /// <summary>
  /// On 32-bit every field is 4 bytes. The four strings sit at 0 to 12, the int at 16 and the last
  /// two strings at 20 and 24, for 28 bytes in total.
  /// </summary>
  [StructLayout(LayoutKind.Sequential, Pack = 4)]
  public struct PubCLMgrGroupNotificationDetails
  {
    [MarshalAs(UnmanagedType.BStr)]
    public string m_sPeerNumber;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sPeerName;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sCalledExtension;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sCalledName;
    public int m_bCallWasRedirected;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sRedirectedFromNumber;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sRedirectedFromName;
  }

  /// <summary>
  /// PubCLMgrLineDetailsEx repeats these fields in the same order and then appends a uint, three
  /// ints and a pointer. Both structs therefore share offsets up to m_ConnectionFinishedTime.
  /// </summary>
  [StructLayout(LayoutKind.Sequential, Pack = 4)]
  public struct PubCLMgrLineDetails
  {
    [MarshalAs(UnmanagedType.BStr)]
    public string m_sAcknowledgedDialstring;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sPeerNumber;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sPeerName;
    public uint m_dwPeerIpAddress;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sCalledExtension;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sCalledName;
    /// <summary>
    /// Six consecutive 4-byte int fields with no padding between them under Pack 4.
    /// </summary>
    public int m_bIsDirectCall;
    public int m_bCallWasRedirected;
    public int m_bIsGroupCall;
    public int m_bIsRecording;
    public int m_bIsOutgoing;
    public int m_bIsInternalCall;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sRedirectedFromNumber;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sRedirectedFromName;
    public int m_bIsBlindCallTransferDestination;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sBlindCallTransferSourceNumber;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sBlindCallTransferSourceName;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sChargingDetails;
    public int m_iNuberOfConferenceParticipants;
    public int m_DiscReason;
    public __MIDL___MIDL_itf_CLMgr_0000_0000_0003 m_ConnectionStartTime;
    public __MIDL___MIDL_itf_CLMgr_0000_0000_0003 m_ConnectionFinishedTime;
  }

  /// <summary>
  /// The prefix up to m_ConnectionFinishedTime must stay identical to PubCLMgrLineDetails; new
  /// fields belong only after it.
  /// </summary>
  [ComConversionLoss]
  [StructLayout(LayoutKind.Sequential, Pack = 4)]
  public struct PubCLMgrLineDetailsEx
  {
    [MarshalAs(UnmanagedType.BStr)]
    public string m_sAcknowledgedDialstring;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sPeerNumber;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sPeerName;
    public uint m_dwPeerIpAddress;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sCalledExtension;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sCalledName;
    public int m_bIsDirectCall;
    public int m_bCallWasRedirected;
    public int m_bIsGroupCall;
    public int m_bIsRecording;
    public int m_bIsOutgoing;
    public int m_bIsInternalCall;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sRedirectedFromNumber;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sRedirectedFromName;
    public int m_bIsBlindCallTransferDestination;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sBlindCallTransferSourceNumber;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sBlindCallTransferSourceName;

    [MarshalAs(UnmanagedType.BStr)]
    public string m_sChargingDetails;
    public int m_iNuberOfConferenceParticipants;
    public int m_DiscReason;
    public __MIDL___MIDL_itf_CLMgr_0000_0000_0003 m_ConnectionStartTime;
    public __MIDL___MIDL_itf_CLMgr_0000_0000_0003 m_ConnectionFinishedTime;
    public uint m_CallId;
    public int m_HistoryItemsArraySize;
    public int m_NumHistoryItems;
    public int m_NumHistoryItemsAvailable;

    /// <summary>
    /// As in PubCLMgrCallDetailsEx, only the address is copied, and the elements must be read by
    /// hand.
    /// </summary>
    [ComConversionLoss]
    public IntPtr m_CallHistoryItems;
  }

  /// <summary>
  /// ComVisible(false) hides this delegate from COM. Its empty signature matches
  /// IVideoLinkEvents.OnIncomingVideo, so a handler can be called with the event's arguments
  /// unchanged.
  /// </summary>
  [ComVisible(false)]
  public delegate void IVideoLinkEvents_OnIncomingVideoEventHandler();

  [ComVisible(false)]
  public delegate void IVideoLinkEvents_OnReleaseIncomingVideoSessionEventHandler();

  [ComVisible(false)]
  public delegate void IVideoLinkEvents_OnReleaseOutgoingVideoSessionEventHandler();

  /// <summary>
  /// Carries the VIDEORESULT argument of OnStartVideoAck, with the same [In] marshaling as the sink
  /// method.
  /// </summary>
  [ComVisible(false)]
  public delegate void IVideoSessionEvents_OnStartVideoAckEventHandler([In] [ComAliasName("CLMGRLib.VIDEORESULT")] VIDEORESULT videores);

  [ComVisible(false)]
  public delegate void IVideoSessionEvents_OnStopVideoAckEventHandler([In] [ComAliasName("CLMGRLib.VIDEORESULT")] VIDEORESULT videores);

  /// <summary>
  /// Mirrors OnStoppedVideo. Changing this signature breaks the one-to-one match with the
  /// IVideoSessionEvents method.
  /// </summary>
  [ComVisible(false)]
  public delegate void IVideoSessionEvents_OnStoppedVideoEventHandler([In] [ComAliasName("CLMGRLib.VIDEORESULT")] VIDEORESULT videores);
}
