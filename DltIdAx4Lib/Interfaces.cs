/*
 * Declares the managed side of a COM type library: four imported interfaces whose calls the
 * runtime forwards to a COM object, plus a delegate shaped like the single event method. IDltId
 * carries most of the surface: a document request taking two ints, a long run of string getters,
 * setters for image file names, registration calls, section/key parameter get and set, and error
 * text. IDltIdSecurityVerification exposes a processing result, a status, an item count with
 * indexed items and a description, and IDltIdDetect a start/end capture pair. No behavior lives
 * here. Every method body is supplied by the COM object, which the runtime reaches by each
 * interface's Guid and each member's vtable position or DispId.
 */
namespace DltIdAx4Lib
{
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The delegate has the same single int parameter as _IDltIdEvents.OnDocumentCaptured, so a
    /// handler of this type can take the value that callback carries. ComVisible(false) keeps the
    /// delegate out of anything this assembly exposes to COM, so it is used only from managed code.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _IDltIdEvents_OnDocumentCapturedEventHandler(int res);
    
    /// <summary>
    /// ComImport means the interface is implemented by a COM object, not by managed code, and the
    /// runtime uses the Guid below as the interface ID when it queries that object. TypeLibType
    /// 4288 is 0x10C0, which is the TypeLibTypeFlags bits FDispatchable (0x1000), FNonExtensible
    /// (0x80) and FDual (0x40). The interface is therefore described as dual: callable through its
    /// vtable or through IDispatch by DispId.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    [System.Runtime.InteropServices.GuidAttribute("818E8A30-EA40-4DA8-A777-CEE593DF58DE")]
    public interface _IDltIdEvents
    {
        /// <summary>
        /// DispId 1 is what a late-bound caller uses. With no InterfaceType attribute, an imported
        /// interface defaults to dual, so the vtable slot given by declaration order must also
        /// match the type library.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnDocumentCaptured(int res);
    }

    /// <summary>
    /// Same import pattern as above. The Guid must equal the interface ID the COM object answers
    /// to, or casting the object to this interface throws InvalidCastException.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    [System.Runtime.InteropServices.GuidAttribute("59B99C1B-DB87-476A-BE90-7217A71AD10C")]
    public interface IDltIdSecurityVerification
    {
        /// <summary>
        /// MarshalAs(UnmanagedType.Error) treats the int return as an HRESULT-typed value.
        /// PreserveSig is not set, so the call's own HRESULT is checked first, and a failing one
        /// throws COMException. The int seen here is the [out, retval] value, so a failing code in
        /// it is data to inspect, not an exception.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Error)]
        int DLTGetProcessingResult();
        
        /// <summary>
        /// The enum-like return type is passed back as declared. Its values come entirely from the
        /// COM object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        DltIdSecurityVerificationStatus DLTGetGlobalStatus();
        
        /// <summary>
        /// This count pairs with DLTGetVerificationItem. The COM object decides whether valid nItem
        /// values start at 0 or 1, not this declaration, so loop bounds must follow its behavior.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int DLTGetVerificationItemsCount();
        
        /// <summary>
        /// nItem is passed by value, and In is already the direction for a by-value int, so the
        /// attribute changes nothing in marshalling. If the object returns a failing HRESULT for an
        /// index, the call throws COMException rather than returning.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        DltIdSecurityVerificationItem DLTGetVerificationItem([System.Runtime.InteropServices.InAttribute()] int nItem);
        
        /// <summary>
        /// For a BStr return, the marshaller copies the native string into a managed string and
        /// frees the native one. A null BSTR arrives as null, so callers must allow for null as
        /// well as empty.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetGlobalDescription();
    }

    /// <summary>
    /// This is the main interface and follows the same import and dual rules. Early-bound calls go
    /// through vtable slots counted in declaration order after the IDispatch methods. Inserting,
    /// removing or reordering a member shifts every later slot and calls the wrong native method,
    /// even though the DispIds would still be right for late binding.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    [System.Runtime.InteropServices.GuidAttribute("0E74C3F1-3D06-4EB0-8058-ADAE6EC6BB0B")]
    public interface IDltId
    {
        /// <summary>
        /// Every string getter in this interface shares this marshalling: a BSTR comes out, null is
        /// possible, and a failing HRESULT is thrown as COMException.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetNumeroDocumento();
        
        /// <summary>
        /// Both arguments are plain 32-bit ints by value, not bool or enum. The int result is the
        /// retval slot, separate from the HRESULT that decides whether an exception is thrown.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int DLTGetDocument(int TipoDocumento, int NuevoScaneo);
        
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetNumeroPassaporte();
        
        /// <summary>
        /// Like the other getters, this returns text exactly as the COM object produced it, with no
        /// parsing or trimming on the managed side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetTipoDocumento();
        
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetApellido1();
        
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetApellido2();
        
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetNombre();
        
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetSexo();
        
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetPais();
        
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetNacionalidad();
        
        /// <summary>
        /// The numbered Domicilio getters are not contiguous. Numbers 1 to 3 sit at DispIds 11 to
        /// 13, while number 4 is at DispId 46, after DLTGetNumeroSoporte, so its vtable slot is
        /// near the end.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetDomicilio1();
        
        [System.Runtime.InteropServices.DispIdAttribute(12)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetDomicilio2();
        
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetDomicilio3();
        
        [System.Runtime.InteropServices.DispIdAttribute(14)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetLocalidadNacimiento();
        
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetProvinciaNacimiento();
        
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetHijoDe();
        
        /// <summary>
        /// This getter and the next two return strings, not DateTime. Any date parsing is left to
        /// the caller and depends on the format the COM object produces.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetFechaNacimiento();
        
        [System.Runtime.InteropServices.DispIdAttribute(18)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetFechaValidez();
        
        [System.Runtime.InteropServices.DispIdAttribute(19)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetFechaExpedicion();
        
        /// <summary>
        /// This is a string like the rest. Its length and layout are whatever the COM object
        /// returns.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(20)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetOCRB();
        
        /// <summary>
        /// The three Fichero getters return strings. DLTGetFicheroImagen1 and DLTGetFicheroImagen2
        /// have setters with matching names at DispIds 25 to 28.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(21)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetFicheroImagen1();
        
        [System.Runtime.InteropServices.DispIdAttribute(22)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetFicheroImagen2();
        
        [System.Runtime.InteropServices.DispIdAttribute(23)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetFicheroFotografia();
        
        /// <summary>
        /// ShowDialog is an int, not a bool, and C# has no implicit bool-to-int conversion, so
        /// callers must pass an integer explicitly. The int result is the retval value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(24)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int DLTDoOperation(int Operation, int ShowDialog);
        
        /// <summary>
        /// The setter returns nothing, so the only failure signal is a COMException from a failing
        /// HRESULT. A null fichero is sent as a null BSTR, not an empty one.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(25)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DLTSetFicheroImagen1([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string fichero);
        
        /// <summary>
        /// This has the same marshalling as DLTSetFicheroImagen1, one DispId and one vtable slot
        /// later.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(26)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DLTSetFicheroImagen2([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string fichero);
        
        /// <summary>
        /// The W-suffixed members have the same managed signature as their plain counterparts. As
        /// declared here, they differ only in DispId and vtable slot, and the same holds for every
        /// later W pair.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(27)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DLTSetFicheroImagen1W([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string fichero);
        
        [System.Runtime.InteropServices.DispIdAttribute(28)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DLTSetFicheroImagen2W([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string fichero);
        
        /// <summary>
        /// This takes no arguments and returns a BSTR-marshalled string, which may be null.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(29)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetNumeroDeSerie();
        
        /// <summary>
        /// codigo goes in as a BSTR that the marshaller allocates for the call and frees
        /// afterwards. The int result is data, returned only when the HRESULT succeeds.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(30)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int DLTRegistrarProducto([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string codigo);
        
        /// <summary>
        /// This is the W counterpart of DLTRegistrarProducto, with an identical managed signature.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(31)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int DLTRegistrarProductoW([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string codigo);
        
        /// <summary>
        /// Two input strings are marshalled as BSTR, and In is already the default direction for
        /// strings passed by value. The result is converted to a managed string and may be null.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(32)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetParam([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string section, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string keyName);
        
        /// <summary>
        /// This is the W counterpart of DLTGetParam, identical as seen from C#.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(33)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetParamW([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string section, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string keyName);
        
        /// <summary>
        /// This takes three BSTR inputs and returns an int. A failing HRESULT throws COMException
        /// before any int is returned, so the int only reports outcomes the object signals through
        /// a successful call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(34)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int DLTSetParam([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string section, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string keyName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string value);
        
        /// <summary>
        /// This is the W counterpart of DLTSetParam, with the same three-string signature and int
        /// result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(35)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int DLTSetParamW([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string section, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string keyName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string value);
        
        /// <summary>
        /// codigoError is an int passed by value, and the method returns text for it as a
        /// BSTR-marshalled string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(36)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetError([System.Runtime.InteropServices.InAttribute()] int codigoError);
        
        /// <summary>
        /// This is the W counterpart of DLTGetError.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(37)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetErrorW([System.Runtime.InteropServices.InAttribute()] int codigoError);
        
        /// <summary>
        /// This takes an int and a BSTR string and returns an int retval. It differs from
        /// DLTRegistrarProducto by the extra leading int argument.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(38)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int DLTRegisterProductEx(int tipoProducto, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string codigoRegistro);
        
        /// <summary>
        /// This is the W counterpart of DLTRegisterProductEx.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(39)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int DLTRegisterProductExW(int tipoProducto, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string codigoRegistro);
        
        /// <summary>
        /// This takes one int, unlike DLTGetDocument, which takes two. The int result is the retval
        /// value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(40)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int DLTGetDocumentSCard(int TipoDocumento);
        
        /// <summary>
        /// This takes no input and returns a BSTR-marshalled string that may be null, and it has a
        /// W counterpart next.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(41)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetSCardError();
        
        /// <summary>
        /// This is the W counterpart of DLTGetSCardError.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(42)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetSCardErrorW();
        
        /// <summary>
        /// DLTDestroy is an ordinary COM call and does not release the runtime callable wrapper.
        /// That reference is dropped by Marshal.ReleaseComObject or by garbage collection, and the
        /// COM object decides what calls it accepts after this one.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(43)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DLTDestroy();
        
        /// <summary>
        /// DispIds 44 to 47 continue the numbering after DLTDestroy, and their vtable slots follow
        /// it in the same order.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(44)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetFicheroFirma();
        
        /// <summary>
        /// This is another string getter with the same BSTR marshalling and null possibility.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(45)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetNumeroSoporte();
        
        /// <summary>
        /// DLTGetDomicilio4 is separated from Domicilio1 to Domicilio3 in both DispId and vtable
        /// order.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(46)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetDomicilio4();
        
        /// <summary>
        /// This is the last member, so new members can only be appended after it without shifting
        /// existing slots.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(47)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string DLTGetCodigoPostal();
    }
    
    /// <summary>
    /// This is a separate imported interface with its own Guid. If the object does not implement
    /// it, casting to it throws InvalidCastException.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    [System.Runtime.InteropServices.GuidAttribute("52539869-10E8-40C8-98AD-9ECEFD5F7C58")]
    public interface IDltIdDetect
    {
        /// <summary>
        /// This returns nothing, and with PreserveSig off, a failing HRESULT is the only error
        /// signal and surfaces as COMException.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DLTStartDocumentCapture(int TipoDocumento);
        
        /// <summary>
        /// This takes no arguments. Whether it must follow DLTStartDocumentCapture is up to the COM
        /// object, since nothing in this declaration enforces an order.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DLTEndDocumentCapture();
    }
}
