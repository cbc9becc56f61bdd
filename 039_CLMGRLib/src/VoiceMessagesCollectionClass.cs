/*
 * Exposes a native collection for enumeration and indexed access, forwarding both members to the
 * COM object.
 */
namespace CLMGRLib
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [DefaultMember("Item"), TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("F8E55666-4C00-11D3-80BC-00105A653379"), ClassInterface(ClassInterfaceType.None), ComImport]
    public class VoiceMessagesCollectionClass : IVoiceMessagesCollection, VoiceMessagesCollection, IEnumerable
    {
        /// <summary>
        /// DispId -4 marks the enumerator member. The custom marshaler turns the native enumerator
        /// into an IEnumerator for foreach, and TypeLibFunc 1 restricts the member.
        /// </summary>
        [DispId(-4), TypeLibFunc((short) 1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
        /// <summary>
        /// DispId 0 makes Item the default member. The index and result cross as VARIANTs, so the
        /// native object decides what an index may be.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0)]
        public virtual extern object Item([MarshalAs(UnmanagedType.Struct), In] object index);
    }
}
