/*
 * Imported dual COM interface for the collection of logged-in devices, read through enumeration or
 * indexed lookup, with no members for changing it.
 */
namespace IpPbx.CLMgrLib
{
    using System;
    using System.Collections;
    using System.Diagnostics.CodeAnalysis;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, DefaultMember("Item"), Guid("F8E55598-4C00-11D3-80BC-00105A653379"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface ILoggedInDevicesCollection : IEnumerable
    {
        /// <summary>
        /// Restricted from scripting type libraries, this DispId -4 enumerator is converted to an
        /// IEnumerator for foreach loops.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4), MethodImpl(MethodImplOptions.InternalCall)]
        IEnumerator GetEnumerator();
        /// <summary>
        /// Default member: the index is passed as a VARIANT, and the element comes back as a
        /// VARIANT unboxed to object.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0), MethodImpl(MethodImplOptions.InternalCall)]
        object Item([MarshalAs(UnmanagedType.Struct), In] object index);
    }
}
