/*
 * Declares an imported dual COM collection interface, so .NET code can walk it with foreach and
 * fetch elements by index through either vtable or IDispatch calls.
 */
namespace IpPbx.CLMgrLib
{
    using System;
    using System.Collections;
    using System.Diagnostics.CodeAnalysis;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("3E1D1E6B-A423-45EE-AD9B-5BAA203948FC"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible), DefaultMember("Item")]
    public interface IDispCollection : IEnumerable
    {
        /// <summary>
        /// DispId -4 is the COM new-enum slot, and the custom marshaler wraps the returned
        /// IEnumVARIANT as an IEnumerator, which is what lets foreach work.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted), MethodImpl(MethodImplOptions.InternalCall), DispId(-4)]
        IEnumerator GetEnumerator();
        /// <summary>
        /// DispId 0 makes Item the default member, and both the index and the result travel as
        /// VARIANTs.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0)]
        object Item([In, MarshalAs(UnmanagedType.Struct)] object index);
    }
}
