/*
 * Hosts the detect control, which starts and stops document capture and reports each captured
 * document through OnDocumentCaptured. Creation, the windowless handling without COM and the sink
 * wiring follow the same two paths as AxDltIdAx. The event reuses that class's delegate and
 * event-args types, so one handler can serve both hosts. A caller starts capture with
 * DLTStartDocumentCapture, receives the events, and stops with DLTEndDocumentCapture; both calls
 * throw InvalidActiveXStateException while ocx is null.
 */
namespace AxDltIdAx4Lib
{

    /// <summary>
    /// The interop library holds no coclass for the detect control; this CLSID is the one that
    /// the device stand-in in stubs/ carries.
    /// </summary>
    [System.ComponentModel.DesignTimeVisible(true)]
    [System.ComponentModel.DefaultEvent("OnDocumentCaptured")]
    [System.Windows.Forms.AxHost.ClsidAttribute("{de2b658b-285f-49c6-9d6d-4109302d8969}")]
    public class AxDltIdDetectAx : System.Windows.Forms.AxHost
    {

        private DltIdAx4Lib.IDltIdDetect ocx;

        private AxDltIdDetectAxEventMulticaster eventMulticaster;

        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;

        public AxDltIdDetectAx() : base("de2b658b-285f-49c6-9d6d-4109302d8969")
        {
            if (!ControlObject.ComAvailable)
            {
                // Null when no class carries this CLSID or the class lacks IDltIdDetect; then no
                // sink is connected and both capture calls throw.
                this.ocx = ControlObject.Create("de2b658b-285f-49c6-9d6d-4109302d8969") as DltIdAx4Lib.IDltIdDetect;
                if (this.ocx != null)
                    this.CreateSink();
            }
        }

        /// <summary>
        /// Raised for each document that the control captures after DLTStartDocumentCapture.
        /// </summary>
        public event _IDltIdEvents_OnDocumentCapturedEventHandler OnDocumentCaptured;

        /// <summary>
        /// Gives no result; whatever is captured is reported only through OnDocumentCaptured.
        /// </summary>
        public virtual void DLTStartDocumentCapture(int tipoDocumento)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DLTStartDocumentCapture", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.DLTStartDocumentCapture(tipoDocumento);
        }

        public virtual void DLTEndDocumentCapture()
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DLTEndDocumentCapture", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.DLTEndDocumentCapture();
        }

        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxDltIdDetectAxEventMulticaster(this);
                // Uses the same _IDltIdEvents connection point as the main control, so both
                // deliver the same int result. Failures are swallowed and leave the host without
                // events.
                if (ControlObject.ComAvailable)
                    this.cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(DltIdAx4Lib._IDltIdEvents));
                else
                    ((DltIdAx4Lib._IDltIdEvents_Event)this.ocx).OnDocumentCaptured += this.eventMulticaster.OnDocumentCaptured;
            }
            catch (System.Exception)
            {
            }
        }

        protected override void DetachSink()
        {
            try
            {
                this.cookie.Disconnect();
            }
            catch (System.Exception)
            {
            }
        }

        protected override void AttachInterfaces()
        {
            try
            {
                // A failed cast is swallowed and leaves ocx null, so the capture calls then throw.
                this.ocx = ((DltIdAx4Lib.IDltIdDetect)(this.GetOcx()));
            }
            catch (System.Exception)
            {
            }
        }

        protected override void CreateHandle()
        {
            if (ControlObject.ComAvailable)
                base.CreateHandle();
        }

        protected override void SetVisibleCore(bool value)
        {
            if (ControlObject.ComAvailable)
                base.SetVisibleCore(value);
        }

        /// <summary>Mono's AxHost throws here: a windowless host has no mnemonics.</summary>
        protected override bool ProcessMnemonic(char charCode)
        {
            return ControlObject.ComAvailable && base.ProcessMnemonic(charCode);
        }

        /// <summary>
        /// Same synchronous dispatch as AxDltIdAx: handlers share e, and with none subscribed the
        /// capture is dropped.
        /// </summary>
        internal void RaiseOnOnDocumentCaptured(object sender, _IDltIdEvents_OnDocumentCapturedEvent e)
        {
            if ((this.OnDocumentCaptured != null))
            {
                this.OnDocumentCaptured(sender, e);
            }
        }
    }

}
