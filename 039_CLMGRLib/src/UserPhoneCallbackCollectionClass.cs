/*
 * Presents a native collection as a managed IEnumerable, with enumeration and indexed lookup
 * forwarded to the COM object.
 */
namespace CLMGRLib
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("21D36440-5188-4FCC-A838-1DC3F6826DB9"), DefaultMember("Item"), ClassInterface(ClassInterfaceType.None), ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class UserPhoneCallbackCollectionClass : IUserPhoneCallbackCollection, UserPhoneCallbackCollection, IEnumerable
    {
        /// <summary>
        /// DispId -4 is the new-enumerator id. The custom marshaler adapts the native enumerator to
        /// IEnumerator for foreach, and TypeLibFunc 1 marks the member as restricted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 1), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
        /// <summary>
        /// Item is the DispId 0 default member. Both the index and the result cross as VARIANTs,
        /// and the native object checks the index.
        /// </summary>
        [DispId(0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object Item([In, MarshalAs(UnmanagedType.Struct)] object index);
    }
}
