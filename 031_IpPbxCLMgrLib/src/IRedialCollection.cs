/*
 * Imported dual COM interface for a redial collection that is read through enumeration or
 * default-member indexing.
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
    /// FNonExtensible means the dispatch interface cannot gain members at run time, so late-bound
    /// calls are limited to the members declared here.
    /// </summary>
    [ComImport, DefaultMember("Item"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("F8E554EE-4C00-11D3-80BC-00105A653379")]
    public interface IRedialCollection : IEnumerable
    {
        /// <summary>
        /// DispId -4 enumerator, converted by the marshaler so foreach yields each redial entry as
        /// an object.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(-4), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        IEnumerator GetEnumerator();
        /// <summary>
        /// Indexed access by VARIANT key at DispId 0.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0), MethodImpl(MethodImplOptions.InternalCall)]
        object Item([MarshalAs(UnmanagedType.Struct), In] object index);
    }
}
