/*
 * Forwards the COM document-captured callback to an AxDltIdDetectAx: the result code is wrapped in
 * an event object and raised by the owning control.
 */
using System.Runtime.InteropServices;
using System.Drawing.Design;
using System.Windows.Forms;
using DltIdAx4Lib;

namespace AxDltIdAx4Lib {
    [
    System.Runtime.InteropServices.ClassInterface(ClassInterfaceType.None)
    ]
    public class AxDltIdDetectAxEventMulticaster : DltIdAx4Lib._IDltIdEvents
    {
        private AxDltIdDetectAx parent;

        public AxDltIdDetectAxEventMulticaster(AxDltIdDetectAx parent)
        {
            this.parent = parent;
        }

        public virtual void OnDocumentCaptured(int res)
        {
            _IDltIdEvents_OnDocumentCapturedEvent e = new _IDltIdEvents_OnDocumentCapturedEvent(res); 
            // The sender is the parent control, not this multicaster.
            parent.RaiseOnOnDocumentCaptured(parent, e);
        }


    }
}
