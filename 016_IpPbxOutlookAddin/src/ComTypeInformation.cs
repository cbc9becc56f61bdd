/*
 * Returns the type name that a COM object reports about itself. The object is cast to a privately
 * declared IDispatch interface, its type information is fetched, and the name from that type's own
 * documentation is returned. Objects that do not expose IDispatch give null.
 */
namespace IpPbxOutlookAddin
{
  using System.Runtime.InteropServices;
  /// <remarks>https://social.msdn.microsoft.com/forums/vstudio/en-US/f80c231a-d5f5-4c91-a36d-bd784e65ff15/getting-the-type-name-from-a-com-object</remarks>
  public static class ComTypeInformation
  {
    public static string GetTypeName(object comObject)
    {
      var dispatch = comObject as IDispatch;
      if (null != dispatch)
      {
        // Index 0 asks for the object's own type information, and 1033 is the locale id passed
        // along with the request.
        System.Runtime.InteropServices.ComTypes.ITypeInfo typeInfo = dispatch.GetTypeInfo(0, 1033);

        string typeName,
          documentation,
          helpFile;
        int helpContext;

        // Member id -1 asks for the documentation of the type itself rather than of one of its
        // members, so typeName is the type's name.
        typeInfo.GetDocumentation(-1, out typeName, out documentation, out helpContext, out helpFile);

        return typeName;
      }
      return null;
    }

    /// <summary>
    /// COM binds this interface by slot position, not by name, so the methods must stay in
    /// IDispatch's vtable order; only GetTypeInfo is called.
    /// </summary>
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("00020400-0000-0000-C000-000000000046")]
    private interface IDispatch
    {
      int GetTypeInfoCount();

      [return: MarshalAs(UnmanagedType.Interface)]
      System.Runtime.InteropServices.ComTypes.ITypeInfo GetTypeInfo(
        [In, MarshalAs(UnmanagedType.U4)] int iTInfo,
        [In, MarshalAs(UnmanagedType.U4)] int lcid
      );

      void GetIDsOfNames(
        [In] ref System.Guid riid,
        [In, MarshalAs(UnmanagedType.LPArray)]
        string[] rgszNames,
        [In, MarshalAs(UnmanagedType.U4)] int cNames,
        [In, MarshalAs(UnmanagedType.U4)] int lcid,
        [Out, MarshalAs(UnmanagedType.LPArray)]
        int[] rgDispId
      );
    }
  }
}
