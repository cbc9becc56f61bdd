/*
 * Imported dual COM interface for a collection of SIP accounts that callers can enumerate and
 * index, and that also adds, updates and deletes accounts. An existing account is addressed by its
 * SIPUserID and SIPRealm pair, while a new or replacement account is passed as an IDispatch
 * object.
 */
namespace IpPbx.CLMgrLib
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("F8E554DA-4C00-11D3-80BC-00105A653379"), DefaultMember("Item")]
    public interface ISIPAccountCollection : IEnumerable
    {
        /// <summary>
        /// The marshaler converts the COM enumerator at DispId -4 into an IEnumerator.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4)]
        IEnumerator GetEnumerator();
        /// <summary>
        /// Default-member lookup with a VARIANT index.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0), MethodImpl(MethodImplOptions.InternalCall)]
        object Item([In, MarshalAs(UnmanagedType.Struct)] object index);
        /// <summary>
        /// The account is passed as IDispatch, so it must be a COM object the implementation
        /// recognises.
        /// </summary>
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall)]
        void AddAccount([MarshalAs(UnmanagedType.IDispatch), In] object pVal);
        /// <summary>
        /// SIPUserID and SIPRealm together select which existing account pVal replaces.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(4)]
        void UpdateAccount([In, MarshalAs(UnmanagedType.BStr)] string SIPUserID, [MarshalAs(UnmanagedType.BStr), In] string SIPRealm, [In, MarshalAs(UnmanagedType.IDispatch)] object pVal);
        /// <summary>
        /// Both SIPUserID and SIPRealm are needed to identify the account.
        /// </summary>
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall)]
        void DeleteAccount([MarshalAs(UnmanagedType.BStr), In] string SIPUserID, [In, MarshalAs(UnmanagedType.BStr)] string SIPRealm);
        /// <summary>
        /// Adds the account and registers it in one COM call, unlike AddAccount.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(6)]
        void AddAccountAndRegister([MarshalAs(UnmanagedType.IDispatch), In] object pVal);
        /// <summary>
        /// Counterpart of AddAccountAndRegister, using the same user and realm key as
        /// DeleteAccount.
        /// </summary>
        [DispId(7), MethodImpl(MethodImplOptions.InternalCall)]
        void DeleteAccountAndUnRegister([MarshalAs(UnmanagedType.BStr), In] string SIPUserID, [In, MarshalAs(UnmanagedType.BStr)] string SIPRealm);
    }
}
