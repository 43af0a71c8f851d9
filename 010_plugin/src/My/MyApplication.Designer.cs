namespace plugin.My {
    using Microsoft.VisualBasic.ApplicationServices;
    
    
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "10.0.0.0")]
    [global::System.ComponentModel.EditorBrowsableAttribute((System.ComponentModel.EditorBrowsableState.Never))]
    internal class MyApplication : global::Microsoft.VisualBasic.ApplicationServices.ApplicationBase {
#region Public Methods
        public MyApplication() {
        }
#endregion
    }
}
