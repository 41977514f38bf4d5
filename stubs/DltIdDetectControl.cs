/*
 * Device stand-in (stubs/): the DltId detect control. While capture runs it watches the scan
 * file and, each time a document is put there or changed, reads it as a new scan and raises
 * OnDocumentCaptured with the result. It polls with a Windows Forms timer, so the event comes on
 * the thread of the form that started the capture.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using DltIdAx4Lib;

namespace DltIdStub
{
    [Guid("DE2B658B-285F-49C6-9D6D-4109302D8969")]
    [ClassInterface(ClassInterfaceType.None)]
    public class DltIdDetectControl : IDltIdDetect, _IDltIdEvents_Event
    {
        private readonly System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer();
        private DateTime capturado;
        private int tipoDocumento;
        private bool capturando;

        public event _IDltIdEvents_OnDocumentCapturedEventHandler OnDocumentCaptured;

        public DltIdDetectControl()
        {
            timer.Interval = 300;
            timer.Tick += Vigilar;
        }

        /// <summary>A document already on the scanner is captured at the first tick.</summary>
        public void DLTStartDocumentCapture(int TipoDocumento)
        {
            tipoDocumento = TipoDocumento;
            capturado = DateTime.MinValue;
            capturando = true;
            timer.Start();
        }

        public void DLTEndDocumentCapture()
        {
            capturando = false;
            timer.Stop();
        }

        private void Vigilar(object sender, EventArgs e)
        {
            string documento = Escaner.DocumentoPath;
            if (documento == "" || !File.Exists(documento) || File.GetLastWriteTimeUtc(documento) == capturado)
                return;
            capturado = File.GetLastWriteTimeUtc(documento);
            // Stopped while the handlers run, since a message box there pumps the timer again.
            timer.Stop();
            int res = Escaner.GetDocument(tipoDocumento, 1);
            if (OnDocumentCaptured != null)
                OnDocumentCaptured(res);
            if (capturando)
                timer.Start();
        }
    }
}
