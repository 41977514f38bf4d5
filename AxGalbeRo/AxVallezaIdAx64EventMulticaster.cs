/*
 * Forwards each OnDocumentCaptured callback to the AxVallezaIdAx64 control it was built with, and
 * passes that control as the sender.
 */
namespace AxGalbeRo
{
    using System.Windows.Forms;
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// With ClassInterfaceType.None, COM sees only the implemented event interface.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxVallezaIdAx64EventMulticaster : GalbeRo._IVallezaIdEvents
    {
        
        private AxVallezaIdAx64 parent;
        
        public AxVallezaIdAx64EventMulticaster(AxVallezaIdAx64 parent)
        {
            this.parent = parent;
        }
        
        public virtual void OnDocumentCaptured(int res)
        {
            // The integer result is wrapped unchanged in the event-arguments object.
            _IVallezaIdEvents_OnDocumentCapturedEvent e = new _IVallezaIdEvents_OnDocumentCapturedEvent(res);
            this.parent.RaiseOnOnDocumentCaptured(parent, e);
        }
    }
}
