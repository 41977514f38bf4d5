/*
 * Device stand-in (stubs/): the DltId ActiveX control. The wrapper AxDltIdAx4Lib.AxDltIdAx finds
 * it by its CLSID, and Visual Basic's CreateObject by its ProgId, where there is no COM. Getters
 * answer from the last scan that Escaner read.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using DltIdAx4Lib;

namespace DltIdStub
{
    [Guid("584D05AB-CAEF-42D2-BF17-5EDDAC40FB75")]
    [ProgId("DltIdAx2.DltId.1")]
    [ClassInterface(ClassInterfaceType.None)]
    public class DltIdControl : DltIdObj
    {
        /// <summary>This control captures nothing by itself; the detect control raises captures.</summary>
        public event _IDltIdEvents_OnDocumentCapturedEventHandler OnDocumentCaptured { add { } remove { } }

        /// <summary>
        /// Operations 5 (start), 6 (select source), 7 (configure server) and 9 (select chip card
        /// reader) succeed when the scan file's folder exists; others are not supported.
        /// </summary>
        public int DLTDoOperation(int Operation, int ShowDialog)
        {
            if (Operation != 5 && Operation != 6 && Operation != 7 && Operation != 9)
                return -2;
            string documento = Escaner.DocumentoPath;
            return documento != "" && Directory.Exists(Path.GetDirectoryName(documento)) ? 0 : -6;
        }

        public int DLTGetDocument(int TipoDocumento, int NuevoScaneo) { return Escaner.GetDocument(TipoDocumento, NuevoScaneo); }
        public int DLTGetDocumentSCard(int TipoDocumento) { return Escaner.GetDocumentSCard(TipoDocumento); }
        public string DLTGetSCardError() { return Escaner.SCardError; }
        public string DLTGetSCardErrorW() { return Escaner.SCardError; }
        public string DLTGetError(int codigoError) { return Escaner.Error(codigoError); }
        public string DLTGetErrorW(int codigoError) { return Escaner.Error(codigoError); }
        public string DLTGetParam(string section, string keyName) { return Escaner.Setting(section, keyName); }
        public string DLTGetParamW(string section, string keyName) { return Escaner.Setting(section, keyName); }
        public int DLTSetParam(string section, string keyName, string value) { return -2; }
        public int DLTSetParamW(string section, string keyName, string value) { return -2; }
        public string DLTGetNumeroDeSerie() { return Escaner.Setting("ESCANER", "numero_serie"); }

        /// <summary>Licence check: the stand-in registers no product, whatever the code.</summary>
        public int DLTRegisterProductEx(int tipoProducto, string codigoRegistro) { return 0; }
        public int DLTRegisterProductExW(int tipoProducto, string codigoRegistro) { return 0; }
        public int DLTRegistrarProducto(string codigo) { return 0; }
        public int DLTRegistrarProductoW(string codigo) { return 0; }

        public void DLTDestroy() { Escaner.Olvidar(); }
        public void DLTSetFicheroImagen1(string fichero) { }
        public void DLTSetFicheroImagen2(string fichero) { }
        public void DLTSetFicheroImagen1W(string fichero) { }
        public void DLTSetFicheroImagen2W(string fichero) { }

        public string DLTGetNumeroDocumento() { return Escaner.Campo("numero_documento"); }
        public string DLTGetNumeroPassaporte() { return Escaner.Campo("numero_passaporte"); }
        public string DLTGetNumeroSoporte() { return Escaner.Campo("numero_soporte"); }
        public string DLTGetTipoDocumento() { return Escaner.Campo("tipo_documento"); }
        public string DLTGetApellido1() { return Escaner.Campo("apellido1"); }
        public string DLTGetApellido2() { return Escaner.Campo("apellido2"); }
        public string DLTGetNombre() { return Escaner.Campo("nombre"); }
        public string DLTGetSexo() { return Escaner.Campo("sexo"); }
        public string DLTGetPais() { return Escaner.Campo("pais"); }
        public string DLTGetNacionalidad() { return Escaner.Campo("nacionalidad"); }
        public string DLTGetDomicilio1() { return Escaner.Campo("domicilio1"); }
        public string DLTGetDomicilio2() { return Escaner.Campo("domicilio2"); }
        public string DLTGetDomicilio3() { return Escaner.Campo("domicilio3"); }
        public string DLTGetDomicilio4() { return Escaner.Campo("domicilio4"); }
        public string DLTGetCodigoPostal() { return Escaner.Campo("codigo_postal"); }
        public string DLTGetLocalidadNacimiento() { return Escaner.Campo("localidad_nacimiento"); }
        public string DLTGetProvinciaNacimiento() { return Escaner.Campo("provincia_nacimiento"); }
        public string DLTGetHijoDe() { return Escaner.Campo("hijo_de"); }
        public string DLTGetFechaNacimiento() { return Escaner.Campo("fecha_nacimiento"); }
        public string DLTGetFechaValidez() { return Escaner.Campo("fecha_validez"); }
        public string DLTGetFechaExpedicion() { return Escaner.Campo("fecha_expedicion"); }
        public string DLTGetOCRB() { return Escaner.Campo("OCRB"); }
        public string DLTGetFicheroImagen1() { return Escaner.Campo("fichero_imagen1"); }
        public string DLTGetFicheroImagen2() { return Escaner.Campo("fichero_imagen2"); }
        public string DLTGetFicheroFotografia() { return Escaner.Campo("fichero_fotografia"); }
        public string DLTGetFicheroFirma() { return Escaner.Campo("fichero_firma"); }
    }
}
