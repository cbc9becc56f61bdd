/*
 * Imported dual COM interface for a collection of SIP providers, offering only enumeration and
 * indexed lookup.
 */
namespace IpPbx.CLMgrLib
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("F8E554D6-4C00-11D3-80BC-00105A653379"), DefaultMember("Item")]
    public interface ISIPProviderCollection : IEnumerable
    {
        /// <summary>
        /// The COM enumerator at DispId -4 is marshaled into an IEnumerator, so foreach yields each
        /// provider as an object.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted), MethodImpl(MethodImplOptions.InternalCall), DispId(-4)]
        IEnumerator GetEnumerator();
        /// <summary>
        /// The index and the returned element are both VARIANTs, and DispId 0 makes this the
        /// default member.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0)]
        object Item([In, MarshalAs(UnmanagedType.Struct)] object index);
    }
}
