/*
 * Imported dual COM interface for a collection of user phone callbacks, read by enumeration or by
 * VARIANT index.
 */
namespace IpPbx.CLMgrLib
{
    using System;
    using System.Collections;
    using System.Diagnostics.CodeAnalysis;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// FNonExtensible fixes the dispatch members to those declared here.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("E0558E19-47AB-4BD0-B2C9-CA1FC36DE84B"), DefaultMember("Item")]
    public interface IUserPhoneCallbackCollection : IEnumerable
    {
        /// <summary>
        /// The marshaler exposes the COM IEnumVARIANT returned at DispId -4 as an IEnumerator.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted), MethodImpl(MethodImplOptions.InternalCall), DispId(-4)]
        IEnumerator GetEnumerator();
        /// <summary>
        /// Default member taking a VARIANT index and returning the element as a VARIANT.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0)]
        object Item([MarshalAs(UnmanagedType.Struct), In] object index);
    }
}
