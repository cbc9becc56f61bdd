/*
 * Imported dual COM interface for a collection of user appearances, read by enumeration or by
 * indexed lookup.
 */
namespace IpPbx.CLMgrLib
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, DefaultMember("Item"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("E88DCB6E-374C-416A-876F-AD2C56699983")]
    public interface IUserAppearanceCollection : IEnumerable
    {
        /// <summary>
        /// Restricted enumerator at DispId -4, adapted to IEnumerator by the marshaler.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(-4), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        IEnumerator GetEnumerator();
        /// <summary>
        /// DispId 0 default member, so late-bound callers can index the collection directly,
        /// passing a VARIANT key.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0), MethodImpl(MethodImplOptions.InternalCall)]
        object Item([In, MarshalAs(UnmanagedType.Struct)] object index);
    }
}
