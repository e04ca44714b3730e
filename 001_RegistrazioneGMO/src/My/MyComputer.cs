/*
 * Derives from the Visual Basic Devices.Computer class to give this library computer access,
 * adding only an empty constructor.
 */
namespace RegistrazioneGMO.My {
    /// <summary>
    /// Code for the generated class MyComputer.
    /// </summary>
    [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "10.0.0.0")]
    internal class MyComputer : global::Microsoft.VisualBasic.Devices.Computer {
        /// <summary>
        /// Kept out of debugger stepping and editor listings because the constructor does nothing.
        /// </summary>
        [global::System.Diagnostics.DebuggerHiddenAttribute()]
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
        public MyComputer() {
        }
    }
}
