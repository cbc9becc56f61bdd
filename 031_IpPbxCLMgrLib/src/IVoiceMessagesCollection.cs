/*
 * Imported dual COM interface for a collection of voice messages, read by enumeration or by
 * VARIANT index.
 */
namespace IpPbx.CLMgrLib
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// FNonExtensible limits late-bound calls to the declared members.
    /// </summary>
    [ComImport, DefaultMember("Item"), Guid("F8E55667-4C00-11D3-80BC-00105A653379"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface IVoiceMessagesCollection : IEnumerable
    {
        /// <summary>
        /// The enumerator at DispId -4 is marshaled into an IEnumerator so foreach can walk the
        /// messages.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(-4), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        IEnumerator GetEnumerator();
        /// <summary>
        /// Default member: a VARIANT key goes in and the element comes back as a VARIANT.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0)]
        object Item([MarshalAs(UnmanagedType.Struct), In] object index);
    }
}
