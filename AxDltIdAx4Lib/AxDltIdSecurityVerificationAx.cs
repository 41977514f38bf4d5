/*
 * Hosts the security-verification control, which only answers queries: an overall status, a count
 * of checks, and each check by index. Unlike the other two hosts it connects no event sink.
 * Besides the windowless overrides used without COM, it has only creation and three guarded
 * pass-through methods, which throw InvalidActiveXStateException while ocx is null.
 */
namespace AxDltIdAx4Lib
{

    [System.ComponentModel.DesignTimeVisible(true)]
    [System.Windows.Forms.AxHost.ClsidAttribute("{fbafb820-c800-4f0c-948e-8d17bfd1ae20}")]
    public class AxDltIdSecurityVerificationAx : System.Windows.Forms.AxHost
    {

        private DltIdAx4Lib.IDltIdSecurityVerification ocx;

        public AxDltIdSecurityVerificationAx() : base("fbafb820-c800-4f0c-948e-8d17bfd1ae20")
        {
            // Without COM the object comes from ControlObject.Create; a null result, from no
            // matching class or a class lacking the interface, leaves every query throwing.
            if (!ControlObject.ComAvailable)
                this.ocx = ControlObject.Create("fbafb820-c800-4f0c-948e-8d17bfd1ae20") as DltIdAx4Lib.IDltIdSecurityVerification;
        }

        public virtual DltIdAx4Lib.DltIdSecurityVerificationStatus DLTGetGlobalStatus()
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DLTGetGlobalStatus", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DLTGetGlobalStatus();
        }

        public virtual int DLTGetVerificationItemsCount()
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DLTGetVerificationItemsCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DLTGetVerificationItemsCount();
        }

        public virtual DltIdAx4Lib.DltIdSecurityVerificationItem DLTGetVerificationItem(int nItem)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DLTGetVerificationItem", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // nItem is passed unchanged; any range check is left to the control object.
            return ocx.DLTGetVerificationItem(nItem);
        }

        protected override void AttachInterfaces()
        {
            try
            {
                // A failed cast is swallowed and leaves ocx null, so each query then throws.
                this.ocx = ((DltIdAx4Lib.IDltIdSecurityVerification)(this.GetOcx()));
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
    }

}
