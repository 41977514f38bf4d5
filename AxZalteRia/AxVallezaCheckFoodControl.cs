/*
 * Hosts the ActiveX control identified by its class ID in a Windows Forms control and forwards two
 * check-processing calls to it. The AxHost base calls AttachInterfaces, which stores the hosted
 * object as the interface field; each forwarding method throws InvalidActiveXStateException while
 * that field is null.
 */
namespace AxZalteRia
{

    [System.ComponentModel.DesignTimeVisible(true)]
    [System.Windows.Forms.AxHost.ClsidAttribute("{cb5318a4-0ddf-4eba-ac3e-ea2e3f223bc8}")]
    public class AxVallezaCheckFoodControl : System.Windows.Forms.AxHost
    {

        /// <summary>
        /// Set only in AttachInterfaces, so it stays null until the ActiveX control has been
        /// created and cast.
        /// </summary>
        private ZalteRia.IVallezaCheckFood ocx;

        public AxVallezaCheckFoodControl() : base("cb5318a4-0ddf-4eba-ac3e-ea2e3f223bc8")
        {
        }
        /// <summary>
        /// The config is passed by reference, so any changes the control writes to it are seen by
        /// the caller.
        /// </summary>
        public virtual ZalteRia.CheckFoodResult ProcessCheck(ref ZalteRia.CheckFoodConfig config)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ProcessCheck", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.ProcessCheck(ref config);
        }

        public virtual ZalteRia.CheckFoodResult DecodeCheck(string codeline)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DecodeCheck", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.DecodeCheck(codeline);
        }

        /// <summary>
        /// If the cast throws, the exception is discarded and ocx stays null, so later calls raise
        /// InvalidActiveXStateException.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = ((ZalteRia.IVallezaCheckFood)(this.GetOcx()));
            }
            catch (System.Exception )
            {
            }
        }

    }

}
