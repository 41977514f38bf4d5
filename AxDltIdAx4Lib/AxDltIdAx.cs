/*
 * Hosts an ActiveX control as a Windows Forms control and forwards typed calls and its capture
 * event to it. With COM, AxHost creates the control from the CLSID and AttachInterfaces keeps its
 * interface in ocx. Without COM, the constructor takes a managed object from ControlObject.Create,
 * and the handle, visibility and mnemonic overrides keep the host windowless. Each forwarding
 * method fails with InvalidActiveXStateException while ocx is null. A capture reaches
 * OnDocumentCaptured subscribers through the sink that CreateSink connects, then
 * RaiseOnOnDocumentCaptured, which hands every handler one shared object holding the int result.
 */
namespace AxDltIdAx4Lib
{

    [System.ComponentModel.DesignTimeVisible(true)]
    [System.ComponentModel.DefaultEvent("OnDocumentCaptured")]
    [System.Windows.Forms.AxHost.ClsidAttribute("{584d05ab-caef-42d2-bf17-5eddac40fb75}")]
    public class AxDltIdAx : System.Windows.Forms.AxHost
    {

        /// <summary>
        /// Stays null until the control is attached, so every wrapper method checks it before
        /// forwarding to the control.
        /// </summary>
        private DltIdAx4Lib.IDltId ocx;

        /// <summary>
        /// The sink given to the control in CreateSink, on both the COM and the non-COM path.
        /// </summary>
        private AxDltIdAxEventMulticaster eventMulticaster;

        /// <summary>
        /// Set only on the COM path of CreateSink and kept so DetachSink can undo that connection;
        /// without COM it stays null.
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// The string must match the ClsidAttribute GUID so AxHost creates the same control.
        /// Without COM the control object is taken at once from the class with that CLSID.
        /// </summary>
        public AxDltIdAx() : base("584d05ab-caef-42d2-bf17-5eddac40fb75")
        {
            if (!ControlObject.ComAvailable)
            {
                // Create gives null when no loaded or adjacent assembly has a class with this
                // Guid, and the as cast gives null for a class lacking IDltId; either way no sink
                // is made and every wrapper call throws through Check.
                this.ocx = ControlObject.Create("584d05ab-caef-42d2-bf17-5eddac40fb75") as DltIdAx4Lib.IDltId;
                if (this.ocx != null)
                    this.CreateSink();
            }
        }

        public event _IDltIdEvents_OnDocumentCapturedEventHandler OnDocumentCaptured;

        /// <summary>
        /// Shared guard of the wrappers: it puts the caller's name in the exception, so a call made
        /// before the control is attached fails with a named error instead of a
        /// NullReferenceException.
        /// </summary>
        private void Check(string name)
        {
            if ((ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException(name, System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
        }

        /// <summary>
        /// Each wrapper runs Check with its own name, then passes arguments and results through
        /// unchanged, so return codes and strings come straight from the control object.
        /// </summary>
        public virtual int DLTDoOperation(int operation, int showDialog) { Check("DLTDoOperation"); return ocx.DLTDoOperation(operation, showDialog); }
        public virtual string DLTGetError(int codigoError) { Check("DLTGetError"); return ocx.DLTGetError(codigoError); }
        public virtual int DLTGetDocument(int tipoDocumento, int nuevoScaneo) { Check("DLTGetDocument"); return ocx.DLTGetDocument(tipoDocumento, nuevoScaneo); }
        public virtual string DLTGetParam(string section, string keyName) { Check("DLTGetParam"); return ocx.DLTGetParam(section, keyName); }
        public virtual int DLTGetDocumentSCard(int tipoDocumento) { Check("DLTGetDocumentSCard"); return ocx.DLTGetDocumentSCard(tipoDocumento); }
        public virtual string DLTGetSCardError() { Check("DLTGetSCardError"); return ocx.DLTGetSCardError(); }
        public virtual int DLTRegisterProductEx(int tipoProducto, string codigoRegistro) { Check("DLTRegisterProductEx"); return ocx.DLTRegisterProductEx(tipoProducto, codigoRegistro); }
        public virtual string DLTGetNumeroDeSerie() { Check("DLTGetNumeroDeSerie"); return ocx.DLTGetNumeroDeSerie(); }
        public virtual void DLTDestroy() { Check("DLTDestroy"); ocx.DLTDestroy(); }
        public virtual string DLTGetTipoDocumento() { Check("DLTGetTipoDocumento"); return ocx.DLTGetTipoDocumento(); }
        public virtual string DLTGetNumeroDocumento() { Check("DLTGetNumeroDocumento"); return ocx.DLTGetNumeroDocumento(); }
        public virtual string DLTGetNumeroPassaporte() { Check("DLTGetNumeroPassaporte"); return ocx.DLTGetNumeroPassaporte(); }
        public virtual string DLTGetNumeroSoporte() { Check("DLTGetNumeroSoporte"); return ocx.DLTGetNumeroSoporte(); }
        public virtual string DLTGetNombre() { Check("DLTGetNombre"); return ocx.DLTGetNombre(); }
        public virtual string DLTGetApellido1() { Check("DLTGetApellido1"); return ocx.DLTGetApellido1(); }
        public virtual string DLTGetApellido2() { Check("DLTGetApellido2"); return ocx.DLTGetApellido2(); }
        public virtual string DLTGetSexo() { Check("DLTGetSexo"); return ocx.DLTGetSexo(); }
        public virtual string DLTGetPais() { Check("DLTGetPais"); return ocx.DLTGetPais(); }
        public virtual string DLTGetNacionalidad() { Check("DLTGetNacionalidad"); return ocx.DLTGetNacionalidad(); }
        public virtual string DLTGetDomicilio1() { Check("DLTGetDomicilio1"); return ocx.DLTGetDomicilio1(); }
        public virtual string DLTGetDomicilio2() { Check("DLTGetDomicilio2"); return ocx.DLTGetDomicilio2(); }
        public virtual string DLTGetDomicilio3() { Check("DLTGetDomicilio3"); return ocx.DLTGetDomicilio3(); }
        public virtual string DLTGetDomicilio4() { Check("DLTGetDomicilio4"); return ocx.DLTGetDomicilio4(); }
        public virtual string DLTGetCodigoPostal() { Check("DLTGetCodigoPostal"); return ocx.DLTGetCodigoPostal(); }
        public virtual string DLTGetLocalidadNacimiento() { Check("DLTGetLocalidadNacimiento"); return ocx.DLTGetLocalidadNacimiento(); }
        public virtual string DLTGetProvinciaNacimiento() { Check("DLTGetProvinciaNacimiento"); return ocx.DLTGetProvinciaNacimiento(); }
        public virtual string DLTGetHijoDe() { Check("DLTGetHijoDe"); return ocx.DLTGetHijoDe(); }
        public virtual string DLTGetFechaNacimiento() { Check("DLTGetFechaNacimiento"); return ocx.DLTGetFechaNacimiento(); }
        public virtual string DLTGetFechaValidez() { Check("DLTGetFechaValidez"); return ocx.DLTGetFechaValidez(); }
        public virtual string DLTGetFechaExpedicion() { Check("DLTGetFechaExpedicion"); return ocx.DLTGetFechaExpedicion(); }
        public virtual string DLTGetOCRB() { Check("DLTGetOCRB"); return ocx.DLTGetOCRB(); }
        public virtual string DLTGetFicheroImagen1() { Check("DLTGetFicheroImagen1"); return ocx.DLTGetFicheroImagen1(); }
        public virtual string DLTGetFicheroImagen2() { Check("DLTGetFicheroImagen2"); return ocx.DLTGetFicheroImagen2(); }
        public virtual string DLTGetFicheroFotografia() { Check("DLTGetFicheroFotografia"); return ocx.DLTGetFicheroFotografia(); }
        public virtual string DLTGetFicheroFirma() { Check("DLTGetFicheroFirma"); return ocx.DLTGetFicheroFirma(); }

        /// <summary>
        /// With COM, a ConnectionPointCookie advises eventMulticaster on the _IDltIdEvents
        /// connection point. Without COM, the control object is cast to the managed event interface
        /// and the multicaster's handler is added to its event, which needs that object to
        /// implement _IDltIdEvents_Event. Any exception is swallowed, leaving the wrappers usable
        /// but no capture events delivered.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxDltIdAxEventMulticaster(this);
                if (ControlObject.ComAvailable)
                    this.cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(DltIdAx4Lib._IDltIdEvents));
                else
                    ((DltIdAx4Lib._IDltIdEvents_Event)this.ocx).OnDocumentCaptured += this.eventMulticaster.OnDocumentCaptured;
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// Disconnects the connection point that CreateSink advised; any exception, including the
        /// one from a cookie left null without COM, is swallowed.
        /// </summary>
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

        /// <summary>
        /// AxHost calls this once the ActiveX control exists; a failed cast of GetOcx is swallowed
        /// and leaves ocx null, so the wrappers then throw.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = ((DltIdAx4Lib.IDltId)(this.GetOcx()));
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// Mono's AxHost cannot create the window of an ActiveX control; without COM the host
        /// stays windowless.
        /// </summary>
        protected override void CreateHandle()
        {
            if (ControlObject.ComAvailable)
                base.CreateHandle();
        }

        /// <summary>
        /// Without COM the request is dropped, so the windowless host is never shown.
        /// </summary>
        protected override void SetVisibleCore(bool value)
        {
            if (ControlObject.ComAvailable)
                base.SetVisibleCore(value);
        }

        /// <summary>Mono's AxHost throws here: a windowless host has no mnemonics.</summary>
        protected override bool ProcessMnemonic(char charCode)
        {
            // Gives false without COM and never reaches the base.
            return ControlObject.ComAvailable && base.ProcessMnemonic(charCode);
        }

        /// <summary>
        /// The event can be invoked only inside this class, so this internal method lets other
        /// classes of the assembly raise it. Handlers run synchronously in subscription order and
        /// all get the same e, so a change to res is seen by later handlers and by the caller
        /// afterwards. With no subscriber the capture is dropped.
        /// </summary>
        internal void RaiseOnOnDocumentCaptured(object sender, _IDltIdEvents_OnDocumentCapturedEvent e)
        {
            if ((this.OnDocumentCaptured != null))
            {
                this.OnDocumentCaptured(sender, e);
            }
        }
    }

    public delegate void _IDltIdEvents_OnDocumentCapturedEventHandler(object sender, _IDltIdEvents_OnDocumentCapturedEvent e);

    public class _IDltIdEvents_OnDocumentCapturedEvent
    {
        /// <summary>
        /// Settable: a handler may replace the result, as Form1 does after reading a second side.
        /// </summary>
        public int res;

        public _IDltIdEvents_OnDocumentCapturedEvent(int res)
        {
            this.res = res;
        }
    }

}
