namespace IpPbx.CallRoutingAdmin.Properties {
    /// <summary>
    ///   A strongly-typed resource class, for looking up localized strings, etc.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources {

        private static global::System.Resources.ResourceManager resourceMan;

        private static global::System.Globalization.CultureInfo resourceCulture;

        internal Resources() {
        }

        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    resourceMan = new global::System.Resources.ResourceManager("IpPbx.CallRoutingAdmin.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }

        internal static string ApplicationName {
            get {
                return ResourceManager.GetString("ApplicationName", resourceCulture);
            }
        }

        internal static string ButtonTextCrmStart {
            get {
                return ResourceManager.GetString("ButtonTextCrmStart", resourceCulture);
            }
        }

        internal static string ButtonTextReseller {
            get {
                return ResourceManager.GetString("ButtonTextReseller", resourceCulture);
            }
        }

        internal static string ButtonTextTenant {
            get {
                return ResourceManager.GetString("ButtonTextTenant", resourceCulture);
            }
        }

        internal static string ButtonTextUser {
            get {
                return ResourceManager.GetString("ButtonTextUser", resourceCulture);
            }
        }

        internal static string ColumnTextCompanyName {
            get {
                return ResourceManager.GetString("ColumnTextCompanyName", resourceCulture);
            }
        }

        internal static string ColumnTextContactName {
            get {
                return ResourceManager.GetString("ColumnTextContactName", resourceCulture);
            }
        }

        internal static string ColumnTextDomain {
            get {
                return ResourceManager.GetString("ColumnTextDomain", resourceCulture);
            }
        }

        internal static string ColumnTextName {
            get {
                return ResourceManager.GetString("ColumnTextName", resourceCulture);
            }
        }

        internal static string ColumnTextUPN {
            get {
                return ResourceManager.GetString("ColumnTextUPN", resourceCulture);
            }
        }

        internal static string ErrorNotAdmin {
            get {
                return ResourceManager.GetString("ErrorNotAdmin", resourceCulture);
            }
        }

        internal static string InfoMoreData {
            get {
                return ResourceManager.GetString("InfoMoreData", resourceCulture);
            }
        }

        internal static string TextSearch {
            get {
                return ResourceManager.GetString("TextSearch", resourceCulture);
            }
        }

        internal static string ToolTipMoreData {
            get {
                return ResourceManager.GetString("ToolTipMoreData", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap info {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("info", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap logo {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("logo", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap navigation_bar_smart_view_bg {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("navigation_bar_smart_view_bg", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap search {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("search", resourceCulture)));
            }
        }
    }
}
