#pragma warning disable CS1591

namespace IpPbx.CLMgrLib
{
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System;
    
    
    /// <summary>
    /// Writing new DispCollectionClass() makes the runtime call CoCreateInstance with the Guid
    /// below as the class id, which FCanCreate permits; with ClassInterfaceType.None the members
    /// are reached through the listed interfaces, so the order of the two methods here does not set
    /// any slot layout.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [DefaultMember("Item")]
    [Guid("D0E1ED00-BE17-45E3-9250-83BA50FD1311")]
    public class DispCollectionClass : DispCollection, IDispCollection
    {
        
        /// <summary>
        /// DispId 0 is the value member, and together with DefaultMember("Item") it lets late-bound
        /// callers write collection[index]; the index goes out as a VARIANT and the element returns
        /// as a VARIANT unboxed to object, so callers must cast the result themselves.
        /// </summary>
        [DispId(0)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern object Item([In] [MarshalAs(UnmanagedType.Struct)] object index);
        
        /// <summary>
        /// DispId -4 is the standard new-enum member; the custom marshaler wraps the returned
        /// IEnumVARIANT in an IEnumerator so foreach works, and FRestricted hides the member from
        /// type browsers and scripting hosts.
        /// </summary>
        [DispId(-4)]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11" +
            "d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern IEnumerator GetEnumerator();
    }
    
    /// <summary>
    /// FDual lets callers bind either through the vtable or through IDispatch using the DispIds
    /// below; for vtable calls the declaration order of the methods is their slot order, so members
    /// must not be reordered or inserted in the middle.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    [Guid("A2314C5B-38DD-4507-A3AD-F8E3F26A91B3")]
    public interface IClientLineMgrAnalytics
    {
        
        /// <summary>
        /// Both identifiers pass by value as plain 32-bit ints; no enum in this file is typed to
        /// them, so callers supply the raw numbers.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AnalyticsAddEvent([In()] int iEventCategory, [In()] int iEventName);
        
        /// <summary>
        /// The text crosses as a BSTR that the marshaller allocates for the call and releases after
        /// it returns; a null string goes out as a null BSTR.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AnalyticsAddEventText([In()] int iEventCategory, [In()] int iEventName, [In()] [MarshalAs(UnmanagedType.BStr)] string text);
    }
    
    /// <summary>
    /// Each method returns void, so a failure HRESULT from the COM side surfaces as a COMException
    /// thrown by the runtime rather than as a value the caller inspects.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    [Guid("BB8E783D-FC52-4C2E-B741-63C8DB59A1E9")]
    public interface IClientLineMgrInstantMessaging
    {
        
        /// <summary>
        /// Although the name reads like a query, the signature returns void, so the only outcome a
        /// caller observes from this call is whether it throws.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CanChatTo([In()] int iRemoteSiteId, [In()] int iRemoteUserId);
        
        /// <summary>
        /// Takes the same site id and user id pair as CanChatTo, in the same order.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OpenChatTo([In()] int iRemoteSiteId, [In()] int iRemoteUserId);
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowChatApplication();
        
        /// <summary>
        /// The argument is declared int, so it crosses as a four-byte integer and any value the
        /// caller passes reaches the COM side unchanged.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Prepare([In()] int bStartIM);
    }
    
    /// <summary>
    /// FNonExtensible tells IDispatch callers that no members beyond these exist at run time.
    /// GetEnumerator is declared first here, so in this interface's vtable it takes the slot before
    /// Item even though the classes list Item first; swapping them would misroute early-bound
    /// calls.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [Guid("3E1D1E6B-A423-45EE-AD9B-5BAA203948FC")]
    [DefaultMember("Item")]
    [ComImport()]
    public interface IDispCollection : IEnumerable
    {
        
        /// <summary>
        /// The new modifier hides IEnumerable.GetEnumerator, so a call through this interface uses
        /// this declaration with its DispId and custom marshaler.
        /// </summary>
        [DispId(-4)]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11" +
            "d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        new IEnumerator GetEnumerator();
        
        /// <summary>
        /// Same VARIANT in, VARIANT out contract as the Item of DispCollectionClass; the returned
        /// object still needs a cast by the caller.
        /// </summary>
        [DispId(0)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        object Item([In()] [MarshalAs(UnmanagedType.Struct)] object index);
    }
    
    /// <summary>
    /// Unlike IDispCollection and IUserPhoneCallbackCollection, this interface does not carry
    /// FNonExtensible, so late-bound callers should not assume its member set is closed.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    [Guid("E88DCB6E-374C-416A-876F-AD2C56699983")]
    [DefaultMember("Item")]
    public interface IUserAppearanceCollection : IEnumerable
    {
        
        /// <summary>
        /// Enumeration member with DispId -4, wrapped by the same custom marshaler as the other
        /// collections so foreach yields the elements as objects.
        /// </summary>
        [DispId(-4)]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11" +
            "d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        new IEnumerator GetEnumerator();
        
        /// <summary>
        /// Indexed access through DispId 0; index and result both travel as VARIANTs.
        /// </summary>
        [DispId(0)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        object Item([In()] [MarshalAs(UnmanagedType.Struct)] object index);
    }
    
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [Guid("E0558E19-47AB-4BD0-B2C9-CA1FC36DE84B")]
    [DefaultMember("Item")]
    [ComImport()]
    public interface IUserPhoneCallbackCollection : IEnumerable
    {
        
        /// <summary>
        /// Same enumeration contract as IDispCollection, including declaration before Item, which
        /// fixes its vtable slot first.
        /// </summary>
        [DispId(-4)]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11" +
            "d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        new IEnumerator GetEnumerator();
        
        /// <summary>
        /// Indexed access through DispId 0, returning the element as an object that callers cast.
        /// </summary>
        [DispId(0)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        object Item([In()] [MarshalAs(UnmanagedType.Struct)] object index);
    }
    
    /// <summary>
    /// Creatable wrapper whose Guid is the class id passed to CoCreateInstance on new; callers
    /// reach its members through IUserAppearanceCollection.
    /// </summary>
    [Guid("923DA6A3-563D-4DCA-AE90-35D8A76AEB8F")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [DefaultMember("Item")]
    [ComImport()]
    public class UserAppearanceCollectionClass : UserAppearanceCollection, IUserAppearanceCollection
    {
        
        [DispId(0)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern object Item([In()] [MarshalAs(UnmanagedType.Struct)] object index);
        
        [DispId(-4)]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11" +
            "d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern IEnumerator GetEnumerator();
    }
    
    /// <summary>
    /// Creatable wrapper for the phone callback collection, built the same way as the other two
    /// collection classes.
    /// </summary>
    [Guid("21D36440-5188-4FCC-A838-1DC3F6826DB9")]
    [DefaultMember("Item")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport()]
    public class UserPhoneCallbackCollectionClass : UserPhoneCallbackCollection, IUserPhoneCallbackCollection
    {
        
        [DispId(0)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern object Item([In()] [MarshalAs(UnmanagedType.Struct)] object index);
        
        [DispId(-4)]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11" +
            "d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern IEnumerator GetEnumerator();
    }
    
    /// <summary>
    /// Values start at 1, so default of this enum is 0, which matches no named member; a
    /// zero-initialised field of this type holds an unnamed value until assigned.
    /// </summary>
    public enum __MIDL___MIDL_itf_CLMgr_0000_0052_0001
    {
        
        eLineCodecNone = 1,
        
        eLineCodecG711a = 2,
        
        eLineCodecG711u = 3,
        
        eLineCodecG722 = 4,
        
        eLineCodecG729 = 5,
    }
    
    /// <summary>
    /// LSNone is -1 and LSInactive is 0, so zero-initialised storage reads as LSInactive rather
    /// than LSNone. The named states run from 0 to 27, which is 28 values, and that count equals
    /// LSMaxLineStates.
    /// </summary>
    public enum __MIDL___MIDL_itf_CLMgr_0000_0054_0003
    {
        
        LSNone = -1,
        
        LSInactive = 0,
        
        LSHookOffInternal = 1,
        
        LSHookOffExternal = 2,
        
        LSRinging = 3,
        
        LSDialing = 4,
        
        LSAlerting = 5,
        
        LSKnocking = 6,
        
        LSBusy = 7,
        
        LSActive = 8,
        
        LSOnHold = 9,
        
        LSConferenceActive = 10,
        
        LSConferenceOnHold = 11,
        
        LSTerminated = 12,
        
        LSTransferring = 13,
        
        LSDisabled = 14,
        
        LSDirectCall = 15,
        
        LSWaitingForControlledDev = 16,
        
        LSWaitingForConnect = 17,
        
        LSWaitingForConDc = 18,
        
        LSWaitingForDiscon = 19,
        
        LSWaitingForOnHold = 20,
        
        LSWaitingForConfHold = 21,
        
        LSWaitingForConfAct = 22,
        
        LSWaitingForTransfer = 23,
        
        LSWaitingForDialAck = 24,
        
        LSWaitingForOnHoldTrans = 25,
        
        LSActiveAlerting = 26,
        
        LSActiveAlertingDC = 27,
        
        /// <summary>
        /// Any state added below this member would have to shift its value to keep it equal to the
        /// count of states from 0 upward.
        /// </summary>
        LSMaxLineStates = 28,
    }
    
    /// <summary>
    /// Zero is NKUnknown, so unset or zero-filled storage maps to the unknown case rather than to a
    /// logged-in or logged-out state.
    /// </summary>
    public enum __MIDL___MIDL_itf_CLMgr_0000_0054_0005
    {
        
        NKUnknown = 0,
        
        NKLoggedOut = 1,
        
        NKLoggedIn = 2,
        
        NKBusy = 3,
        
        NKGroupCallNotification = 4,
        
        NKAway = 5,
        
        NKDoNotDisturb = 6,
    }
    
    /// <summary>
    /// Zero is DirNone here, so a default value reads as no direction.
    /// </summary>
    public enum __MIDL___MIDL_itf_CLMgr_0000_0054_0008
    {
        
        DirNone = 0,
        
        Request = 1,
        
        ResponseOK = 2,
        
        ResponseTimeout = 3,
    }
    
    /// <summary>
    /// Member names mix casing, with msg in lower case, and code must use each exactly as declared.
    /// </summary>
    public enum __MIDL___MIDL_itf_CLMgr_0000_0054_0009
    {
        
        TypeNone = 0,
        
        Hallo = 1,
        
        Bye = 2,
        
        msg = 3,
        
        State = 4,
    }
    
    public enum __MIDL___MIDL_itf_CLMgr_0000_0054_0010
    {
        
        CollaborationNone = 0,
        
        CollaborationInvitation = 1,
        
        CollaborationOK = 2,
        
        CollaborationFailed = 3,
    }
    
    /// <summary>
    /// As with the codec enum, numbering starts at 1, so a default value of 0 is not
    /// VideoSessionNone.
    /// </summary>
    public enum __MIDL___MIDL_itf_CLMgr_0000_0054_0011
    {
        
        VideoSessionNone = 1,
        
        VideoSessionPending = 2,
        
        VideoSessionRunning = 3,
        
        VideoSessionSuspended = 4,
        
        VideoSessionFailure = 5,
    }
    
    /// <summary>
    /// Here numbering starts at 0, so the default value is VideoResultNone, unlike the session enum
    /// above.
    /// </summary>
    public enum __MIDL___MIDL_itf_CLMgr_0000_0054_0012
    {
        
        VideoResultNone = 0,
        
        VideoResultOK = 1,
        
        VideoResultFailed = 2,
        
        VideoResultDeny = 3,
    }
    
    /// <summary>
    /// Fields are laid out in declared order, with no member aligned past 4 bytes. In a 64-bit
    /// process the five BSTR pointers fill offsets 0 to 39, the three ints sit at 40, 44 and 48,
    /// and m_sRedirectedFromNumber lands at 52 instead of the 56 natural alignment gives; in 32-bit
    /// it sits at 32.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct __MIDL___MIDL_itf_CLMgr_0000_0054_0013
    {
        
        /// <summary>
        /// When the struct is copied from native memory the marshaller builds a managed string from
        /// each BSTR, and a null BSTR becomes null.
        /// </summary>
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sAcknowledgedDialstring;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sPeerNumber;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sPeerName;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sCalledExtension;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sCalledName;
        
        /// <summary>
        /// Kept as a four-byte int; its type fixes its width and so the offsets of every later
        /// field.
        /// </summary>
        public int m_bIsDirectCall;
        
        public int m_bCallWasRedirected;
        
        public int m_bIsGroupCall;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sRedirectedFromNumber;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sRedirectedFromName;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sChargingDetails;
        
        public int m_iNuberOfConferenceParticipants;
        
        public int m_DiscReason;
        
        /// <summary>
        /// The time struct is embedded by value, so its whole size sits inline and must match the
        /// native definition for m_ConnectionFinishedTime to land at the right offset.
        /// </summary>
        public __MIDL___MIDL_itf_CLMgr_0002_0178_0012 m_ConnectionStartTime;
        
        public __MIDL___MIDL_itf_CLMgr_0002_0178_0012 m_ConnectionFinishedTime;
    }
    
    /// <summary>
    /// Shares the first three fields with the previous struct but inserts m_dwPeerIpAddress after
    /// m_sPeerName, so from there on the offsets differ and neither struct can be read through the
    /// other.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct __MIDL___MIDL_itf_CLMgr_0000_0054_0014
    {
        
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sAcknowledgedDialstring;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sPeerNumber;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sPeerName;
        
        /// <summary>
        /// The address stays one unsigned 32-bit value; nothing here converts it to an address
        /// object.
        /// </summary>
        public uint m_dwPeerIpAddress;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sCalledExtension;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sCalledName;
        
        public int m_bIsDirectCall;
        
        public int m_bCallWasRedirected;
        
        public int m_bIsGroupCall;
        
        /// <summary>
        /// Inserted after m_bIsGroupCall, which moves every later field four bytes further in
        /// compared with the earlier struct.
        /// </summary>
        public int m_bIsRecording;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sRedirectedFromNumber;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sRedirectedFromName;
        
        /// <summary>
        /// The blind transfer fields sit between the redirection names and m_sChargingDetails, not
        /// at the end.
        /// </summary>
        public int m_bIsBlindCallTransferDestination;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sBlindCallTransferSourceNumber;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sBlindCallTransferSourceName;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sChargingDetails;
        
        public int m_iNuberOfConferenceParticipants;
        
        public int m_DiscReason;
        
        public __MIDL___MIDL_itf_CLMgr_0002_0178_0012 m_ConnectionStartTime;
        
        public __MIDL___MIDL_itf_CLMgr_0002_0178_0012 m_ConnectionFinishedTime;
    }
    
    /// <summary>
    /// Adds m_bIsOutgoing and m_bIsInternalCall after m_bIsRecording. In a 64-bit process that
    /// moves m_sRedirectedFromNumber from offset 60 in the previous struct to 68 here.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct __MIDL___MIDL_itf_CLMgr_0000_0054_0015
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
        
        public __MIDL___MIDL_itf_CLMgr_0002_0178_0012 m_ConnectionStartTime;
        
        public __MIDL___MIDL_itf_CLMgr_0002_0178_0012 m_ConnectionFinishedTime;
    }
    
    /// <summary>
    /// Values run 0 to 9 in declared order; m_HistoryItemType in the next struct is typed to this
    /// enum, so it marshals as a four-byte int.
    /// </summary>
    public enum __MIDL___MIDL_itf_CLMgr_0000_0054_0016
    {
        
        HITIncomingCall = 0,
        
        HITOutgoingCall = 1,
        
        HITConnect = 2,
        
        HITHold = 3,
        
        HITConference = 4,
        
        HITTransferCall = 5,
        
        HITTransferFailed = 6,
        
        HITBlindTransferCall = 7,
        
        HITBlindTransferFailed = 8,
        
        HITDisconnect = 9,
    }
    
    /// <summary>
    /// Because it holds BSTR fields it is not blittable, so reading one from native memory has to
    /// go through the marshaller, for example Marshal.PtrToStructure.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct __MIDL___MIDL_itf_CLMgr_0000_0054_0017
    {
        
        public __MIDL___MIDL_itf_CLMgr_0000_0054_0016 m_HistoryItemType;
        
        public __MIDL___MIDL_itf_CLMgr_0002_0178_0012 m_Timestamp;
        
        public int m_DiscReason;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string m_PeersNumber;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string m_PeersName;
    }
    
    /// <summary>
    /// The fields up to m_ConnectionFinishedTime match the previous call struct one for one, so
    /// that part shares its layout; m_CallId and the history fields follow. ComConversionLoss marks
    /// that the type library described m_CallHistoryItems more richly than an IntPtr can hold.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    [ComConversionLoss()]
    public struct __MIDL___MIDL_itf_CLMgr_0000_0054_0018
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
        
        public __MIDL___MIDL_itf_CLMgr_0002_0178_0012 m_ConnectionStartTime;
        
        public __MIDL___MIDL_itf_CLMgr_0002_0178_0012 m_ConnectionFinishedTime;
        
        /// <summary>
        /// First field past the part shared with the earlier call struct.
        /// </summary>
        public uint m_CallId;
        
        /// <summary>
        /// Three counts describe the block at m_CallHistoryItems, and the marshaller enforces none
        /// of them, so code walking the pointer picks the bound itself and must not read past what
        /// the native side supplied.
        /// </summary>
        public int m_HistoryItemsArraySize;
        
        public int m_NumHistoryItems;
        
        public int m_NumHistoryItemsAvailable;
        
        /// <summary>
        /// Only the address is copied; reading entries needs Marshal.PtrToStructure at computed
        /// offsets, and the declaration says nothing about who frees the block.
        /// </summary>
        [ComConversionLoss()]
        public System.IntPtr m_CallHistoryItems;
    }
    
    /// <summary>
    /// Same fields as the previous struct, except that m_bCallbackRequested and
    /// m_bCallbackOnBusyRequested come after m_bIsInternalCall. This pushes every later field,
    /// including m_CallId and the history pointer, eight bytes further in, so the two structs are
    /// not interchangeable.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    [ComConversionLoss()]
    public struct __MIDL___MIDL_itf_CLMgr_0000_0054_0019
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
        
        public int m_bCallbackRequested;
        
        public int m_bCallbackOnBusyRequested;
        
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
        
        public __MIDL___MIDL_itf_CLMgr_0002_0178_0012 m_ConnectionStartTime;
        
        public __MIDL___MIDL_itf_CLMgr_0002_0178_0012 m_ConnectionFinishedTime;
        
        public uint m_CallId;
        
        public int m_HistoryItemsArraySize;
        
        public int m_NumHistoryItems;
        
        public int m_NumHistoryItemsAvailable;
        
        [ComConversionLoss()]
        public System.IntPtr m_CallHistoryItems;
    }
    
    /// <summary>
    /// Holds only strings and two inline timestamps in declared order; in a 64-bit process the five
    /// BSTR pointers fill offsets 0 to 39 and m_LastCallStartTime begins at 40.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct __MIDL___MIDL_itf_CLMgr_0000_0054_0020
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
        
        /// <summary>
        /// Uses the same embedded time struct as the call records, so any change to that type's
        /// size shifts this field as well.
        /// </summary>
        public __MIDL___MIDL_itf_CLMgr_0002_0178_0012 m_LastCallStartTime;
        
        public __MIDL___MIDL_itf_CLMgr_0002_0178_0012 m_LastCallFinishedTime;
    }
}
