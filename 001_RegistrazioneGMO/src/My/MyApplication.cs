/*
 * Supplies this library's application-services object by deriving from the Visual Basic
 * ApplicationBase class, adding only an empty constructor.
 */
namespace RegistrazioneGMO.My {
    /// <summary>
    /// Code for the generated class MyApplication.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "10.0.0.0")]
    [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
    internal class MyApplication : global::Microsoft.VisualBasic.ApplicationServices.ApplicationBase {
        
        public MyApplication() {
        }
    }
}
