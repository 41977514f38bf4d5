/*
 * Declares .NET bindings for two COM classes, plus one struct and one enum that cross the COM
 * boundary by value. Each class carries [ComImport] and a CLSID, so creating it with new makes the
 * runtime create the registered COM object, and every extern method is forwarded to it.
 * DltIdObjClass exposes document getters, setters, parameter and error calls, plus one event.
 * DltIdSecurityVerificationAxClass reports verification results as a global status plus a counted
 * list of DltIdSecurityVerificationItem values.
 */
using System.Runtime.InteropServices;

namespace DltIdAx4Lib
{
    /// <summary>
    /// ClassInterfaceType.None means the runtime builds no class interface of its own, so members
    /// are reached through the implemented interfaces IDltId and DltIdObj. ComSourceInterfaces uses
    /// the null-separated, double-null-terminated list format to name _IDltIdEvents as the source
    /// interface behind OnDocumentCaptured.
    /// </summary>
    [ComImport()]
    [Guid("584D05AB-CAEF-42D2-BF17-5EDDAC40FB75")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("DltIdAx4Lib._IDltIdEvents\0\0")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class DltIdObjClass : IDltId, DltIdObj, _IDltIdEvents_Event
    {
        /// <summary>
        /// Each DispId must match the number the COM object assigns to that member, because
        /// late-bound calls are dispatched by this number and not by name. Renumbering or swapping
        /// two DispIds would route calls to the wrong native member.
        /// </summary>
        [DispId(1)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetNumeroDocumento();

        [DispId(2)]
        public virtual extern int DLTGetDocument(int TipoDocumento, int NuevoScaneo);

        [DispId(3)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetNumeroPassaporte();

        [DispId(4)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetTipoDocumento();

        [DispId(5)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetApellido1();

        [DispId(6)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetApellido2();

        [DispId(7)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetNombre();

        [DispId(8)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetSexo();

        [DispId(9)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetPais();

        [DispId(10)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetNacionalidad();

        [DispId(11)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetDomicilio1();

        [DispId(12)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetDomicilio2();

        [DispId(13)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetDomicilio3();

        [DispId(14)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetLocalidadNacimiento();

        [DispId(15)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetProvinciaNacimiento();

        [DispId(16)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetHijoDe();

        [DispId(17)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetFechaNacimiento();

        [DispId(18)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetFechaValidez();

        [DispId(19)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetFechaExpedicion();

        [DispId(20)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetOCRB();

        [DispId(21)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetFicheroImagen1();

        [DispId(22)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetFicheroImagen2();

        [DispId(23)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetFicheroFotografia();

        [DispId(24)]
        public virtual extern int DLTDoOperation(int Operation, int ShowDialog);

        /// <summary>
        /// This setter and the W form at DispId 27 have identical managed signatures, so the
        /// marshaler passes the same BSTR to either one. Any difference between them lies inside
        /// the COM object.
        /// </summary>
        [DispId(25)]
        public virtual extern void DLTSetFicheroImagen1([MarshalAs(UnmanagedType.BStr)] string fichero);

        [DispId(26)]
        public virtual extern void DLTSetFicheroImagen2([MarshalAs(UnmanagedType.BStr)] string fichero);

        [DispId(27)]
        public virtual extern void DLTSetFicheroImagen1W([MarshalAs(UnmanagedType.BStr)] string fichero);

        [DispId(28)]
        public virtual extern void DLTSetFicheroImagen2W([MarshalAs(UnmanagedType.BStr)] string fichero);

        [DispId(29)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetNumeroDeSerie();

        [DispId(30)]
        public virtual extern int DLTRegistrarProducto([MarshalAs(UnmanagedType.BStr)] string codigo);

        [DispId(31)]
        public virtual extern int DLTRegistrarProductoW([MarshalAs(UnmanagedType.BStr)] string codigo);

        /// <summary>
        /// [In] makes both strings marshal only into the call. The result comes back as a BSTR that
        /// the runtime turns into a managed string.
        /// </summary>
        [DispId(32)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetParam([In] [MarshalAs(UnmanagedType.BStr)] string section, [In] [MarshalAs(UnmanagedType.BStr)] string keyName);

        [DispId(33)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetParamW([In] [MarshalAs(UnmanagedType.BStr)] string section, [In] [MarshalAs(UnmanagedType.BStr)] string keyName);

        [DispId(34)]
        public virtual extern int DLTSetParam([In] [MarshalAs(UnmanagedType.BStr)] string section, [In] [MarshalAs(UnmanagedType.BStr)] string keyName, [In] [MarshalAs(UnmanagedType.BStr)] string value);

        [DispId(35)]
        public virtual extern int DLTSetParamW([In] [MarshalAs(UnmanagedType.BStr)] string section, [In] [MarshalAs(UnmanagedType.BStr)] string keyName, [In] [MarshalAs(UnmanagedType.BStr)] string value);

        /// <summary>
        /// This takes an int code and returns text. It matches the int results returned by methods
        /// such as DLTSetParam and DLTRegisterProductEx, but this code does not tie any code to a
        /// meaning.
        /// </summary>
        [DispId(36)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetError([In] int codigoError);

        [DispId(37)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetErrorW([In] int codigoError);

        [DispId(38)]
        public virtual extern int DLTRegisterProductEx(int tipoProducto, [MarshalAs(UnmanagedType.BStr)] string codigoRegistro);

        [DispId(39)]
        public virtual extern int DLTRegisterProductExW(int tipoProducto, [MarshalAs(UnmanagedType.BStr)] string codigoRegistro);

        [DispId(40)]
        public virtual extern int DLTGetDocumentSCard(int TipoDocumento);

        [DispId(41)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetSCardError();

        [DispId(42)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetSCardErrorW();

        [DispId(43)]
        public virtual extern void DLTDestroy();

        [DispId(44)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetFicheroFirma();

        [DispId(45)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetNumeroSoporte();

        [DispId(46)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetDomicilio4();

        [DispId(47)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetCodigoPostal();

        /// <summary>
        /// Adding a handler hooks the delegate to the _IDltIdEvents source interface through the
        /// COM event interop named in the class attributes. The handler runs when the COM object
        /// raises the event, not when a call here returns.
        /// </summary>
        public virtual extern event _IDltIdEvents_OnDocumentCapturedEventHandler OnDocumentCaptured;
    }

    /// <summary>
    /// Carries no ComSourceInterfaces attribute, so this class declares no events. FPreDeclId is a
    /// type-library flag copied onto the class and does not change how the managed calls marshal.
    /// </summary>
    [ComImport()]
    [Guid("FBAFB820-C800-4F0C-948E-8D17BFD1AE20")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FPreDeclId)]
    public class DltIdSecurityVerificationAxClass : IDltIdSecurityVerification, DltIdSecurityVerificationAx
    {
        /// <summary>
        /// UnmanagedType.Error tags this int as an HRESULT-style result code returned as a value,
        /// so callers must test it themselves.
        /// </summary>
        [DispId(1)]
        [return: MarshalAs(UnmanagedType.Error)]
        public virtual extern int DLTGetProcessingResult();

        [DispId(2)]
        public virtual extern DltIdSecurityVerificationStatus DLTGetGlobalStatus();

        [DispId(3)]
        public virtual extern int DLTGetVerificationItemsCount();

        /// <summary>
        /// The struct is returned by value, with its BSTR fields marshaled to managed strings. This
        /// declaration does not check nItem, so its valid range is whatever the COM object accepts,
        /// presumably below DLTGetVerificationItemsCount.
        /// </summary>
        [DispId(4)]
        public virtual extern DltIdSecurityVerificationItem DLTGetVerificationItem([In] int nItem);

        [DispId(5)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string DLTGetGlobalDescription();
    }

    /// <summary>
    /// Field order and Pack = 4 must match the native layout. With 32-bit pointers the offsets are
    /// id 0, name 4, done 8, three padding bytes, status 12, statusDescription 16, itemValue 20,
    /// warningValue 24 and errorValue 28, for 32 bytes in total. Reordering or retyping a field
    /// shifts every offset after it.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct DltIdSecurityVerificationItem
    {
        [MarshalAs(UnmanagedType.BStr)]
        public string id;

        [MarshalAs(UnmanagedType.BStr)]
        public string name;

        /// <summary>
        /// This is a one-byte signed field, so the next field starts after padding rather than at
        /// offset done + 1.
        /// </summary>
        public sbyte done;

        /// <summary>
        /// The enum is int-sized, and because SVS_Error has the value 0, a default-initialized item
        /// reads as SVS_Error rather than SVS_Undefined.
        /// </summary>
        public DltIdSecurityVerificationStatus status;

        [MarshalAs(UnmanagedType.BStr)]
        public string statusDescription;

        public int itemValue;

        public int warningValue;

        public int errorValue;
    }

    /// <summary>
    /// The numeric values must equal those the COM object returns, and they are not in declaration
    /// order. Adding members or changing a value would misread statuses coming from
    /// DLTGetGlobalStatus and from the item status field.
    /// </summary>
    public enum DltIdSecurityVerificationStatus
    {
        SVS_Success = 1,
        SVS_Warning = 2,
        SVS_Error = 0,
        SVS_Undefined = 100,
    }
}
