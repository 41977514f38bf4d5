/*
 * Receives the COM document-captured callback through _IDltIdEvents and hands its result code,
 * wrapped in an event object, to the owning AxDltIdAx to raise.
 */
using System.Runtime.InteropServices;
using System.Drawing.Design;
using System.Windows.Forms;
using DltIdAx4Lib;

namespace AxDltIdAx4Lib {
    /// <summary>
    /// ClassInterfaceType.None exposes only the implemented event interface to COM, with no
    /// generated class interface.
    /// </summary>
    [
    System.Runtime.InteropServices.ClassInterface(ClassInterfaceType.None)
    ]
    public class AxDltIdAxEventMulticaster : DltIdAx4Lib._IDltIdEvents
    {
        private AxDltIdAx parent;

        public AxDltIdAxEventMulticaster(AxDltIdAx parent)
        {
            this.parent = parent;
        }

        public virtual void OnDocumentCaptured(int res)
        {
            _IDltIdEvents_OnDocumentCapturedEvent e = new _IDltIdEvents_OnDocumentCapturedEvent(res); 
            parent.RaiseOnOnDocumentCaptured(parent, e);
        }


    }
}
