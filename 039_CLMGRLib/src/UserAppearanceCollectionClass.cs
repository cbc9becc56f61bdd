/*
 * Wraps a native collection as an enumerable managed class. Both its members go straight to the
 * COM object.
 */
namespace CLMGRLib
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [DefaultMember("Item"), ComImport, ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("923DA6A3-563D-4DCA-AE90-35D8A76AEB8F")]
    public class UserAppearanceCollectionClass : IUserAppearanceCollection, UserAppearanceCollection, IEnumerable
    {
        /// <summary>
        /// DispId -4 marks the new-enumerator member. The custom marshaler wraps the native
        /// enumerator as an IEnumerator so foreach works, and TypeLibFunc 1 hides the member from
        /// type browsers.
        /// </summary>
        [TypeLibFunc((short) 1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
        /// <summary>
        /// DispId 0 makes Item the default member. The index goes in as a VARIANT and the item
        /// comes back as one, so the native object decides which key types it accepts.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0)]
        public virtual extern object Item([In, MarshalAs(UnmanagedType.Struct)] object index);
    }
}
