/*
 * Imported dual COM interface for name and number search results, which callers can enumerate or
 * index and which can also take new entries.
 */
namespace IpPbx.CLMgrLib
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("F8E55543-4C00-11D3-80BC-00105A653379"), DefaultMember("Item"), ComImport]
    public interface INameNumberSearchResultCollection : IEnumerable
    {
        /// <summary>
        /// The marshaler adapts the COM enumerator at DispId -4 into an IEnumerator, so results can
        /// be read with foreach.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4), MethodImpl(MethodImplOptions.InternalCall)]
        IEnumerator GetEnumerator();
        /// <summary>
        /// The index is a VARIANT, so its meaning depends on the COM implementation.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0), MethodImpl(MethodImplOptions.InternalCall)]
        object Item([In, MarshalAs(UnmanagedType.Struct)] object index);
        /// <summary>
        /// The item is passed as an IDispatch pointer, so it must be a COM-visible object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        void AddItem([In, MarshalAs(UnmanagedType.IDispatch)] object pVal);
    }
}
