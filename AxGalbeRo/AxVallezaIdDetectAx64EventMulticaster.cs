/*
 * Forwards each OnDocumentCaptured callback from _IVallezaIdEvents to the AxVallezaIdDetectAx64
 * control given at construction, which serves as both the target and the sender.
 */
namespace AxGalbeRo
{
    using System.Windows.Forms;
    using System.Runtime.InteropServices;
    
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxVallezaIdDetectAx64EventMulticaster : GalbeRo._IVallezaIdEvents
    {
        
        private AxVallezaIdDetectAx64 parent;
        
        public AxVallezaIdDetectAx64EventMulticaster(AxVallezaIdDetectAx64 parent)
        {
            this.parent = parent;
        }
        
        public virtual void OnDocumentCaptured(int res)
        {
            // The res value reaches handlers unchanged inside the event arguments, and
            // RaiseOnOnDocumentCaptured decides who receives it.
            _IVallezaIdEvents_OnDocumentCapturedEvent e = new _IVallezaIdEvents_OnDocumentCapturedEvent(res);
            this.parent.RaiseOnOnDocumentCaptured(parent, e);
        }
    }
}
