namespace QuariRex.My {
    using Microsoft.VisualBasic;
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    
    [EditorBrowsable(EditorBrowsableState.Never)]
    [GeneratedCode("MyTemplate", "10.0.0.0")]
    internal class MyApplication : Microsoft.VisualBasic.ApplicationServices.ApplicationBase {
        public MyApplication() {
        }
    }
}
