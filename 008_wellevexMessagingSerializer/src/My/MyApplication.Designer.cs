namespace wellevex.Messaging.Serializer.My {
    using System.CodeDom.Compiler;
    using Microsoft.VisualBasic.CompilerServices;
    using System.ComponentModel;
    [GeneratedCode("MyTemplate", "11.0.0.0")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    internal class MyApplication : global::Microsoft.VisualBasic.ApplicationServices.ApplicationBase {
        public MyApplication() {
        }
    }
}
