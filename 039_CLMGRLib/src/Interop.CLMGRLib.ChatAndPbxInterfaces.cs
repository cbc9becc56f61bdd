/*
 * Declares managed views of COM objects for line media tests, item collections, collaboration
 * messages, chat, and the IUnknown-based PBX and user interfaces, plus a line codec enum. Every
 * method is an extern with no managed body: the runtime marshals the arguments, forwards the call
 * to the COM object, and turns a failing HRESULT into an exception. The coclasses create their COM
 * object from the class GUID when constructed with new, and callers then work through the
 * interfaces each class implements. Late-bound callers find members by DispId, while vtable calls,
 * including every call on IClPBX and IClUser, depend on declaration order.
 */
namespace CLMGRLib
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Constructing this with new creates the COM object registered under this GUID.
    /// ClassInterfaceType.None exposes no extra class interface, so the object is reached only
    /// through the interfaces listed after the colon.
    /// </summary>
    [ComImport, Guid("F8E555FB-4C00-11D3-80BC-00105A653379")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    public class ClientLineMgrQAClass : IClientLineMgrQA, ClientLineMgrQA
    {
        /// <summary>
        /// Fills both out parameters for the line chosen by iLineNumber. pbEncrypted is an int
        /// flag, so test it against zero rather than treating it as a bool. The codec may arrive as
        /// a number that no ELineCodec member names.
        /// </summary>
        [DispId(6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetMediaParams([In] int iLineNumber, [ComAliasName("CLMGRLib.ELineCodec")] out ELineCodec peLineCodec, out int pbEncrypted);
        /// <summary>
        /// The path crosses as a BSTR. bLoop is an int flag, and dwPause is unsigned, so a negative
        /// int needs an explicit cast before it can be passed.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void PlayToRtp([MarshalAs(UnmanagedType.BStr), In] string sFullPath, [In] int bLoop, [In] uint dwPause);
        /// <summary>
        /// Both bAppend and bAddLocalSounds are int flags; any nonzero value reaches the COM side
        /// as given.
        /// </summary>
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void RecordFromRtp([MarshalAs(UnmanagedType.BStr), In] string sFullPath, [In] int bAppend, [In] int bAddLocalSounds);
        /// <summary>
        /// Late-bound callers use these DispIds, which do not follow declaration order here: 2 sits
        /// between the play and record members, and no member in this class uses 5.
        /// </summary>
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void StopPlayToRtp();
        [DispId(4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void StopRecordFromRtp();
    }
    /// <summary>
    /// Item at DispId 0 is the default member, which languages with default-property syntax can use
    /// implicitly; C# still has to call Item(...) by name. IEnumerable lets foreach walk the items
    /// through GetEnumerator.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("F8E554D1-4C00-11D3-80BC-00105A653379"), ClassInterface(ClassInterfaceType.None), DefaultMember("Item")]
    public class ClientNumberCollectionClass : IClientNumberCollection, ClientNumberCollection, IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard new-enum member. The custom marshaler wraps the COM
        /// IEnumVARIANT it returns as a .NET IEnumerator, and FRestricted hides the member from
        /// macro-level callers.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
        /// <summary>
        /// Both the index and the result are VARIANTs, because UnmanagedType.Struct on object means
        /// VARIANT. The COM object decides which index types it accepts, and a rejected index
        /// surfaces as an exception.
        /// </summary>
        [DispId(0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object Item([MarshalAs(UnmanagedType.Struct), In] object index);
    }
    /// <summary>
    /// ComSourceInterfaces names ICollaborationLinkEvents as the event source, which is what lets
    /// the ICollaborationLinkEvents_Event side expose its events as .NET events on this class.
    /// </summary>
    [ComImport, Guid("4A816D68-59E3-424D-AD49-645057CD16DA"), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces(typeof(ICollaborationLinkEvents))]
    public class CollaborationLinkClass : ICollaborationLink, CollaborationLink, ICollaborationLinkEvents_Event
    {
        /// <summary>
        /// Takes the same tool, version and invitation strings as SendInvitation, preceded by a
        /// message type. All three strings cross as BSTRs.
        /// </summary>
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SendACK([ComAliasName("CLMGRLib.COLLABORATIONMSGTYPE"), In] COLLABORATIONMSGTYPE cmt, [MarshalAs(UnmanagedType.BStr), In] string bstrTool, [MarshalAs(UnmanagedType.BStr), In] string bstrVersion, [MarshalAs(UnmanagedType.BStr), In] string bstrInvitation);
        /// <summary>
        /// DispId 1 is declared after DispId 2; dispatch goes by the number, not the position.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SendInvitation([MarshalAs(UnmanagedType.BStr), In] string bstrTool, [MarshalAs(UnmanagedType.BStr), In] string bstrVersion, [MarshalAs(UnmanagedType.BStr), In] string bstrInvitation);
    }
    /// <summary>
    /// Uses the same enumerator and default Item pattern as ClientNumberCollectionClass, under its
    /// own class GUID.
    /// </summary>
    [ComImport, DefaultMember("Item"), ClassInterface(ClassInterfaceType.None), Guid("D0E1ED00-BE17-45E3-9250-83BA50FD1311"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class DispCollectionClass : IDispCollection, DispCollection, IEnumerable
    {
        [TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
        [DispId(0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object Item([MarshalAs(UnmanagedType.Struct), In] object index);
    }
    /// <summary>
    /// Follows the same collection pattern again: foreach goes through the marshaled enumerator,
    /// and indexed access goes through Item with VARIANT arguments.
    /// </summary>
    [ComImport, DefaultMember("Item"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("F8E55530-4C00-11D3-80BC-00105A653379")]
    public class FileEntryCollectionClass : IFileEntryCollection, FileEntryCollection, IEnumerable
    {
        [TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
        [DispId(0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object Item([MarshalAs(UnmanagedType.Struct), In] object index);
    }
    /// <summary>
    /// This is the interface form of the collection pattern.
    /// </summary>
    [ComImport, DefaultMember("Item"), TypeLibType(4288), Guid("F8E554EA-4C00-11D3-80BC-00105A653379")]
    public interface ICallerCollection : IEnumerable
    {
        /// <summary>
        /// The new modifier hides IEnumerable.GetEnumerator, so this member is the one called and
        /// the enumerator marshaler applies to it.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        [DispId(0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object Item([MarshalAs(UnmanagedType.Struct), In] object index);
    }
    /// <summary>
    /// Chat messages cross as plain IDispatch objects, so callers get back an untyped object and
    /// must late-bind to it or cast it before reading its contents.
    /// </summary>
    [ComImport, Guid("F8E55588-4C00-11D3-80BC-00105A653379"), TypeLibType(0x1040)]
    public interface IChatClient
    {
        /// <summary>
        /// The MSGTYPE value picks the kind of message object to create. The object comes back as
        /// an IDispatch wrapper.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object CreateMsg([ComAliasName("CLMGRLib.MSGTYPE"), In] MSGTYPE val);
        /// <summary>
        /// Accepts any object that marshals as IDispatch. What the COM side does with an object of
        /// the wrong kind shows up only as an exception.
        /// </summary>
        [DispId(4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SendMsg([MarshalAs(UnmanagedType.IDispatch), In] object pDisp);
        /// <summary>
        /// Takes no arguments and returns the message as an IDispatch-wrapped object.
        /// </summary>
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object RecvMsg();
    }
    /// <summary>
    /// InterfaceIsIDispatch makes this a pure dispinterface. A sink's MsgEvent is reached only
    /// through IDispatch::Invoke with DispId 1.
    /// </summary>
    [ComImport, Guid("F8E55589-4C00-11D3-80BC-00105A653379"), TypeLibType(0x1090), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IChatClientEvents
    {
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void MsgEvent();
    }
    /// <summary>
    /// ComVisible(false) keeps this delegate out of COM. Its empty signature matches MsgEvent, so
    /// it can serve as the handler type for that event.
    /// </summary>
    [ComVisible(false)]
    public delegate void IChatClientEvents_MsgEventEventHandler();
    /// <summary>
    /// Entries are returned and removed as IDispatch objects rather than looked up by id.
    /// </summary>
    [ComImport, TypeLibType(0x1040), Guid("F8E55586-4C00-11D3-80BC-00105A653379")]
    public interface IChatClientList
    {
        /// <summary>
        /// Takes an int id and a BSTR name, and returns the added entry as an IDispatch-wrapped
        /// object.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Add([In] int Id, [MarshalAs(UnmanagedType.BStr), In] string Name);
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Remove([MarshalAs(UnmanagedType.IDispatch), In] object pDisp);
        /// <summary>
        /// Takes separate user and site ids in place of Add's single id. DispIds 3 and 4 are unused
        /// in this interface.
        /// </summary>
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object AddEx([In] int userId, [In] int SiteId, [MarshalAs(UnmanagedType.BStr), In] string Name);
    }
    /// <summary>
    /// This is also a dispinterface: its single event passes a MSGTYPE along with an IDispatch
    /// object, instead of MsgEvent's empty form on IChatClientEvents.
    /// </summary>
    [ComImport, Guid("F8E55587-4C00-11D3-80BC-00105A653379"), TypeLibType(0x1090), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IChatClientListEvents
    {
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void MsgEvent([In, ComAliasName("CLMGRLib.MSGTYPE")] MSGTYPE Type, [MarshalAs(UnmanagedType.IDispatch), In] object pDisp);
    }
    /// <summary>
    /// Its parameters mirror IChatClientListEvents.MsgEvent, so handlers receive the message type
    /// and the object exactly as the event delivers them.
    /// </summary>
    [ComVisible(false)]
    public delegate void IChatClientListEvents_MsgEventEventHandler([ComAliasName("CLMGRLib.MSGTYPE"), In] MSGTYPE Type, [MarshalAs(UnmanagedType.IDispatch), In] object pDisp);
    /// <summary>
    /// Uses the same enumerator and VARIANT Item pattern as the other collections, with new again
    /// hiding IEnumerable.GetEnumerator.
    /// </summary>
    [ComImport, Guid("F8E553E2-4C00-11D3-80BC-00105A653379"), TypeLibType(0x1040), DefaultMember("Item")]
    public interface IClCallHistCollectionDisp : IEnumerable
    {
        [TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        [DispId(0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object Item([MarshalAs(UnmanagedType.Struct), In] object index);
    }
    /// <summary>
    /// InterfaceIsIUnknown means there is no IDispatch and there are no DispIds. Each method's
    /// vtable slot follows its position after the three IUnknown methods, so adding, removing or
    /// reordering a method shifts every later slot and sends calls to the wrong native function.
    /// </summary>
    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("F8E55286-4C00-11D3-80BC-00105A653379")]
    public interface IClPBX
    {
        /// <summary>
        /// Takes four unsigned version numbers and returns the result in bMatch as an int flag
        /// rather than a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void VerifyServerVersion([In] uint ServerVerMajor, [In] uint ServerVerMinor, [In] uint ServerScriptVerMajor, [In] uint ServerScriptVerMinor, out int bMatch);
        /// <summary>
        /// The attributes travel as one SClPBXAttributes value: this fills an out copy, and
        /// SetAttributes sends a value back by reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetAttributes([ComAliasName("CLMGRLib.SClPBXAttributes")] out SClPBXAttributes pAttr);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetAttributes([In, ComAliasName("CLMGRLib.SClPBXAttributes")] ref SClPBXAttributes attr);
        /// <summary>
        /// The caller passes the IID of the interface it wants and receives a raw interface
        /// pointer, not a managed wrapper. It must turn that pointer into an object with
        /// Marshal.GetObjectForIUnknown or GetTypedObjectForIUnknown and release the reference it
        /// received with Marshal.Release, or the native object is never freed. The other riid and
        /// out IntPtr methods in this file follow the same rule.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetUserEnumerator([In] ref Guid riid, out IntPtr ppIEnumUser);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetUser([In] uint userId, [In] ref Guid riid, out IntPtr ppIClUser);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CreateUser([In] ref Guid riid, out IntPtr ppIClUser);
        /// <summary>
        /// Ids are uint, so a negative int id must be cast explicitly and arrives as a large
        /// unsigned value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DeleteUser([In] uint userId);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetGroupEnumerator([In] ref Guid riid, out IntPtr ppIEnumGroup);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetGroup([In] uint groupId, [In] ref Guid riid, out IntPtr ppIClGroup);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CreateGroup([In] ref Guid riid, out IntPtr ppIClGroup);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DeleteGroup([In] uint groupId);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetGatewayEnumerator([In] ref Guid riid, out IntPtr ppIEnumGateway);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetGateway([In] uint gatewayId, [In] ref Guid riid, out IntPtr ppIClGateway);
        /// <summary>
        /// Finds the gateway by its BSTR alias instead of a numeric id, then hands it back through
        /// the same riid and out IntPtr pattern.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetGatewayByH323Alias([MarshalAs(UnmanagedType.BStr), In] string bstrH323Alias, [In] ref Guid riid, out IntPtr ppIClGateway);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CreateGateway([In] ref Guid riid, out IntPtr ppIClGateway);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DeleteGateway([In] uint gatewayId);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetPhoneBookEnumerator([In] ref Guid riid, out IntPtr ppIEnumPPB);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetAdminSD([In] uint SDMaxLen, out byte sd, out uint pSDLen);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetAdminSD([In] uint SDLen, [In] ref byte sd);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetStatusInterface([In] ref Guid riid, out IntPtr ppIStatus);
        /// <summary>
        /// The out BSTR comes back as a managed string; the interop marshaler copies it and frees
        /// the native BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetFreeExtension([MarshalAs(UnmanagedType.BStr)] out string pszExtension);
        /// <summary>
        /// Returns nothing, so the only result is success or an exception from a failing HRESULT.
        /// VerifyNTAccount reports its result the same way.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void VerifyExtension([MarshalAs(UnmanagedType.BStr), In] string szExtension);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetFreeMSNEnumerator([In] ref Guid riid, out IntPtr ppIFreeMSNEnum);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ForceLogOffUser([In] uint userId);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetLCREnumerator([In] ref Guid riid, out IntPtr ppIEnumLCR);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void VerifyNTAccount([MarshalAs(UnmanagedType.BStr), In] string szUser);
        /// <summary>
        /// bEnable is an int flag; LoadLCR takes its bLoad flag the same way.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void EnableLCR([In] int bEnable);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ForceLogOffGateway([In] uint gatewayId);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetFileVersionEnumerator([In] ref Guid riid, out IntPtr ppIEnumFileVersion);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void LoadLCR([In] int bLoad);
    }
    /// <summary>
    /// This is also IUnknown-only, so the declaration-order rule for vtable slots applies to every
    /// method here too.
    /// </summary>
    [ComImport, ComConversionLoss, Guid("F8E55282-4C00-11D3-80BC-00105A653379"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IClUser
    {
        /// <summary>
        /// The IntPtr is passed by value, so the callee can only write into memory the caller
        /// already supplies. The managed side must allocate that memory and decode it itself,
        /// unlike SetAttributes, which takes a typed struct by reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetAttributes([Out, ComAliasName("CLMGRLib.SClUserAttributes")] IntPtr ppAttr);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetAttributes([In, ComAliasName("CLMGRLib.SClUserAttributes")] ref SClUserAttributes attr);
        /// <summary>
        /// The enumerator getters in this interface take the same riid and return raw pointers that
        /// the caller must wrap and release.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetPhoneCBEnumerator([In] ref Guid riid, out IntPtr ppIEnumCPCB);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetPhoneCallEnumerator([In] ref Guid riid, out IntPtr ppIEnumCPC);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetRedialListEnumerator([In] ref Guid riid, out IntPtr ppIEnumCR);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetExtensionEnumerator([In] ref Guid riid, out IntPtr ppIEnumExt);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetMSNEnumerator([In] ref Guid riid, out IntPtr ppIEnumMSN);
        /// <summary>
        /// The three list-clearing methods take no arguments and report failure only through an
        /// exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DeletePhoneCBList();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DeletePhoneCallList();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DeleteRedialList();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetPhoneBook([In] ref Guid riid, out IntPtr ppIClPB);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetSituations([In] ref Guid riid, out IntPtr ppIClUS);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DeleteCallbackRequest([In] uint idxToDelete);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetConfigBuffer([In] uint Maxlen, out byte pBuf, out uint pLenReturned, out uint pLenNeeded);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetConfigBuffer([In] uint len, [In] ref byte pBuf);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetExtensions([In] ref Guid riid, out IntPtr ppIClExt);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetMSNs([In] ref Guid riid, out IntPtr ppIClMSNs);
        /// <summary>
        /// The caller allocates the memory behind grpIds and passes it as a raw pointer, with celt
        /// giving the count. pceltFetched reports how many entries the callee filled, and only
        /// those should be read.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetGroupMembership([In] uint celt, [Out] IntPtr grpIds, out uint pceltFetched);
    }

    /// <summary>
    /// These values cross the COM boundary as plain ints through GetMediaParams, so each number
    /// must match the COM side. No member is 0, so default(ELineCodec) names no codec.
    /// </summary>
    public enum ELineCodec
    {
        eLineCodecG711a = 2,
        eLineCodecG711u = 3,
        eLineCodecG722 = 4,
        eLineCodecG729 = 5,
        /// <summary>
        /// Declared last but given the lowest value, 1; reordering the members does not change any
        /// number, because every value is explicit.
        /// </summary>
        eLineCodecNone = 1
    }
}
