/*
 * Implements the _DCWDSPEvents interface for the AxCWDSP control passed to its constructor, which
 * it keeps in a private field as its parent.
 */
namespace AxCWAnalysisControlsLib {
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxCWDSPEventMulticaster : CWAnalysisControlsLib._DCWDSPEvents {
        
        private AxCWDSP parent;
        public AxCWDSPEventMulticaster(AxCWDSP parent) {
            this.parent = parent;
        }
    }
}
