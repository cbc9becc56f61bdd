/*
 * Creatable COM class for the logged-in devices collection: constructing it with new creates the
 * COM object whose CLSID is the Guid below, and its extern members forward each call to that
 * object.
 */
namespace IpPbx.CLMgrLib
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ClassInterfaceType.None means no class interface is generated, so COM callers reach the
    /// object only through the interfaces it lists.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("F8E55597-4C00-11D3-80BC-00105A653379"), DefaultMember("Item")]
    public class LoggedInDevicesCollectionClass : ILoggedInDevicesCollection, LoggedInDevicesCollection, IEnumerable
    {
        /// <summary>
        /// An extern InternalCall method with no .NET body, so the runtime routes the call to the
        /// COM object's enumerator.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [DispId(-4), TypeLibFunc(TypeLibFuncFlags.FRestricted), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern IEnumerator GetEnumerator();
        /// <summary>
        /// Forwarded to the COM object's default member at DispId 0.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0)]
        public virtual extern object Item([In, MarshalAs(UnmanagedType.Struct)] object index);
    }
}
