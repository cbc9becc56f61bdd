/*
 * Gives .NET code the enums, structs and classes of the CLMGRLib COM library, so managed code can
 * read line and call details and drive chat and collection objects through COM interop. The enums
 * carry the integer codes the COM side uses. The structs use sequential layout with four-byte
 * packing so their fields line up byte for byte with native memory, and their strings cross as
 * BSTRs. The classes hold no managed logic: every method is extern, and the runtime forwards each
 * call to the underlying COM object. The two collection classes expose an enumerator and a default
 * Item member, so foreach and indexing work from .NET.
 */
namespace CLMGRLib {
    using System;
    using System.Runtime.InteropServices;
    using System.Collections;

    /// <summary>
    /// Values mirror the COM line-state codes and must not be renumbered. LSNone at -1 sits below
    /// the 0-based range. LSMaxLineStates (28) is one past the last real state, LSActiveAlertingDC
    /// (27), so it can serve as a count of the states 0 through 27.
    /// </summary>
    public enum CLMgrLineStates {
        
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
        
        LSMaxLineStates = 28,
    }
    
    /// <summary>
    /// NKUnknown is 0, so a zero-initialized field of this type reads as unknown.
    /// </summary>
    public enum CLMgrNameKeyStates {
        
        NKUnknown = 0,
        
        NKLoggedOut = 1,
        
        NKLoggedIn = 2,
        
        NKBusy = 3,
        
        NKGroupCallNotification = 4,
        
        NKAway = 5,
        
        NKDoNotDisturb = 6,
    }
    
    /// <summary>
    /// Fields are laid out in declaration order, and Pack = 4 caps alignment at four bytes, so
    /// order and types must match the native struct exactly. Inserting, removing or retyping one
    /// field shifts every field after it and garbles what is read. This layout differs from
    /// CLMgrLineDetailsEx3 only by the two callback flags after m_bIsInternalCall.
    /// </summary>
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 4)]
    [System.Runtime.InteropServices.ComConversionLoss()]
    public struct CLMgrLineDetailsEx4 {
        
        /// <summary>
        /// Each BStr-marshaled string crosses as a COM BSTR, and a null string becomes a null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sAcknowledgedDialstring;

        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sPeerNumber;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sPeerName;
        
        public uint m_dwPeerIpAddress;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sCalledExtension;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sCalledName;
        
        /// <summary>
        /// The m_b flags are 32-bit ints rather than bool, which keeps each one exactly four bytes
        /// wide in the layout; read them by comparing with zero.
        /// </summary>
        public int m_bIsDirectCall;
        
        public int m_bCallWasRedirected;
        
        public int m_bIsGroupCall;
        
        public int m_bIsRecording;
        
        public int m_bIsOutgoing;
        
        public int m_bIsInternalCall;
        
        /// <summary>
        /// These two callback flags exist only in the Ex4 layout. Each is four bytes, so every
        /// field after them sits eight bytes further on than in Ex3.
        /// </summary>
        public int m_bCallbackRequested;
        
        public int m_bCallbackOnBusyRequested;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sRedirectedFromNumber;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sRedirectedFromName;
        
        public int m_bIsBlindCallTransferDestination;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sBlindCallTransferSourceNumber;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sBlindCallTransferSourceName;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sChargingDetails;
        
        public int m_iNuberOfConferenceParticipants;
        
        public int m_DiscReason;
        
        /// <summary>
        /// The two time fields are embedded by value, so their size counts toward the offset of
        /// every field after them.
        /// </summary>
        public __MIDL___MIDL_itf_CLMgr_0002_0178_0012 m_ConnectionStartTime;
        
        public __MIDL___MIDL_itf_CLMgr_0002_0178_0012 m_ConnectionFinishedTime;
        
        public uint m_CallId;
        
        public int m_HistoryItemsArraySize;
        
        public int m_NumHistoryItems;
        
        public int m_NumHistoryItemsAvailable;
        
        /// <summary>
        /// The pointer arrives as a raw IntPtr, so the history items behind it are not marshaled
        /// automatically and must be read by hand. This field is why the struct carries
        /// ComConversionLoss.
        /// </summary>
        [System.Runtime.InteropServices.ComConversionLoss()]
        public System.IntPtr m_CallHistoryItems;
    }
    
    /// <summary>
    /// Same field order as CLMgrLineDetailsEx4, minus the two callback flags. Use this type only
    /// where the COM side expects this layout, because a mismatched struct is read at the wrong
    /// offsets.
    /// </summary>
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 4)]
    [System.Runtime.InteropServices.ComConversionLoss()]
    public struct CLMgrLineDetailsEx3 {
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sAcknowledgedDialstring;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sPeerNumber;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sPeerName;
        
        public uint m_dwPeerIpAddress;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sCalledExtension;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sCalledName;
        
        public int m_bIsDirectCall;
        
        public int m_bCallWasRedirected;
        
        public int m_bIsGroupCall;
        
        public int m_bIsRecording;
        
        public int m_bIsOutgoing;
        
        public int m_bIsInternalCall;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sRedirectedFromNumber;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sRedirectedFromName;
        
        public int m_bIsBlindCallTransferDestination;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sBlindCallTransferSourceNumber;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sBlindCallTransferSourceName;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_sChargingDetails;
        
        public int m_iNuberOfConferenceParticipants;
        
        public int m_DiscReason;
        
        public __MIDL___MIDL_itf_CLMgr_0002_0178_0012 m_ConnectionStartTime;
        
        public __MIDL___MIDL_itf_CLMgr_0002_0178_0012 m_ConnectionFinishedTime;
        
        public uint m_CallId;
        
        public int m_HistoryItemsArraySize;
        
        public int m_NumHistoryItems;
        
        public int m_NumHistoryItemsAvailable;
        
        /// <summary>
        /// As in Ex4, only the raw address crosses here; the items it points to need manual
        /// reading.
        /// </summary>
        [System.Runtime.InteropServices.ComConversionLoss()]
        public System.IntPtr m_CallHistoryItems;
    }
    
    /// <summary>
    /// Holds no strings or pointers, just the three fields in order under four-byte packing.
    /// </summary>
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 4)]
    public struct CLMgrQualifiedEntityID {
        
        public __MIDL___MIDL_itf_CLMgr_0000_0056_0035 m_eType;
        
        public int m_iSiteID;
        
        public int m_iEntityID;
    }
    
    /// <summary>
    /// Names and device IDs cross as BSTRs, while the three m_bHas flags are four-byte ints that
    /// keep the layout fixed.
    /// </summary>
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 4)]
    public struct CLMgrSoundDeviceDescription {
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_bstrVisibleDeviceName;
        
        public int m_bHasPlayer;
        
        public int m_bHasRecorder;

        public int m_bHasMixer;

        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_bstrDeviceIdPlayer;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_bstrDeviceIdRecorder;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string m_bstrMixerName;
    }
    
    /// <summary>
    /// Values 0 to 3 match the COM codes. CollaborationNone is 0, so an unset value reads as none.
    /// </summary>
    public enum COLLABORATIONMSGTYPE {
        
        CollaborationNone = 0,
        
        CollaborationInvitation = 1,
        
        CollaborationOK = 2,
        
        CollaborationFailed = 3,
    }

    /// <summary>
    /// Writing new ChatClientClass() creates the COM object registered under this Guid.
    /// ComSourceInterfaces names IChatClientEvents as the event source, in the
    /// double-null-terminated list form the attribute expects. Implementing IChatClientEvents_Event
    /// lets .NET handlers subscribe to those events.
    /// </summary>
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [System.Runtime.InteropServices.Guid("F8E5558D-4C00-11D3-80BC-00105A653379")]
    [System.Runtime.InteropServices.ComSourceInterfaces("CLMGRLib.IChatClientEvents\0\0")]
    public class ChatClientClass : IChatClient, ChatClient, IChatClientEvents_Event {
        
        /// <summary>
        /// Extern InternalCall methods have no managed body; the runtime forwards each call to the
        /// COM object. CreateMsg returns an IDispatch object chosen by the MSGTYPE value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object CreateMsg([In] [ComAliasName("CLMGRLib.MSGTYPE")] MSGTYPE val);
        
        /// <summary>
        /// Takes an IDispatch object, the same kind CreateMsg returns.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern void SendMsg([In] [MarshalAs(UnmanagedType.IDispatch)] object pDisp);
        
        /// <summary>
        /// Returns an IDispatch object. What comes back when nothing is waiting is up to the COM
        /// object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(5)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object RecvMsg();
    }

    /// <summary>
    /// Follows the same creation and event pattern as ChatClientClass, with IChatClientListEvents
    /// as its event source.
    /// </summary>
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("CLMGRLib.IChatClientListEvents\0\0")]
    [Guid("F8E5558C-4C00-11D3-80BC-00105A653379")]
    [TypeLibType(((short)(2)))]
    public class ChatClientListClass : IChatClientList, ChatClientList, IChatClientListEvents_Event {
        
        /// <summary>
        /// Add returns the new entry as an IDispatch object, which is the kind of object Remove
        /// accepts.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object Add([In] int Id, [In] [MarshalAs(UnmanagedType.BStr)] string Name);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void Remove([In] [MarshalAs(UnmanagedType.IDispatch)] object pDisp);
        
        /// <summary>
        /// AddEx takes a site id alongside the user id. Its dispatch id is 5 after 1 and 2, so ids
        /// need not be contiguous, but each must match the COM library.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(5)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object AddEx([In] int userId, [In] int SiteId, [In] [MarshalAs(UnmanagedType.BStr)] string Name);
    }
    
    /// <summary>
    /// DefaultMember("Item") pairs with DispId(0) on Item, so late-bound callers can index the
    /// collection directly. IEnumerable lets foreach walk it.
    /// </summary>
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [System.Reflection.DefaultMember("Item")]
    [Guid("F8E553E3-4C00-11D3-80BC-00105A653379")]
    [TypeLibType(((short)(2)))]
    public class ClCallHistCollectionClass : IClCallHistCollectionDisp, ClCallHistCollection, System.Collections.IEnumerable {
        
        /// <summary>
        /// DispId(-4) is the standard COM new-enumerator id. The custom marshaler wraps the COM
        /// IEnumVARIANT as a .NET IEnumerator, so each element arrives as an object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [TypeLibFunc(((short)(1)))]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// The index crosses as a VARIANT, so the COM object decides which index types it accepts
        /// and what happens out of range. The result is a VARIANT unwrapped to object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(0)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object Item([In] [MarshalAs(UnmanagedType.Struct)] object index);
    }

    /// <summary>
    /// Uses the same collection pattern as ClCallHistCollectionClass: enumerate with foreach or
    /// fetch one element through Item.
    /// </summary>
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [System.Reflection.DefaultMember("Item")]
    [Guid("F8E554EB-4C00-11D3-80BC-00105A653379")]
    [TypeLibType(((short)(2)))]
    public class CallerCollectionClass : ICallerCollection, CallerCollection, System.Collections.IEnumerable {
        
        /// <summary>
        /// Same new-enumerator id and marshaler as the call history collection, so foreach yields
        /// each caller as an object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [TypeLibFunc(((short)(1)))]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// The index and the result both cross as VARIANTs; the COM object decides which index
        /// types are valid.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(0)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object Item([In] [MarshalAs(UnmanagedType.Struct)] object index);
    }
}
