' A window that reads an identity document through an ActiveX control and shows its fields in text
' boxes. On load, it creates a separate COM object by ProgID and calls one operation on it. The
' Button2 handler asks the control for a document, retrying while the result is 1. On success it
' copies each field from the control's getters into the form. On failure it blanks every box and
' reports the code. Main runs the default form instance on a single-threaded apartment thread,
' which ActiveX controls require.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    <System.STAThread()> _
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(My.Forms.Form1)
    End Sub

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim idrecognition As DltIdObj
        ' The object is late-bound by ProgID, so a missing registration fails here at run time
        ' rather than at compile time.
        idrecognition = CreateObject("DltIdAx2.DltId.1", "")
        idrecognition.DLTDoOperation(5, 1)
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Static X(4) As Byte
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim aux As Integer
        ' The first call passes 1 and later calls pass 0; at most three calls are made. For
        ' example, results 1, 1, 0 end with aux = 0, while results 1, 1, 1 leave aux = 1 and fall
        ' to the error branch.
        aux = AxDLTid1.DLTGetDocument(0, 1)
        If (aux = 1) Then
            aux = AxDLTid1.DLTGetDocument(0, 0)
            If (aux = 1) Then
                aux = AxDLTid1.DLTGetDocument(0, 0)
            End If
        End If
        ' Both 0 and -200 count as a readable document; every other code is treated as an error.
        If ((aux = 0) Or (aux = -200)) Then
            nombre.Text = AxDLTid1.DLTGetNombre()
            apellido1.Text = AxDLTid1.DLTGetApellido1()
            apellido2.Text = AxDLTid1.DLTGetApellido2()

            DNI.Text = AxDLTid1.DLTGetNumeroDocumento()
            Pasaporte.Text = AxDLTid1.DLTGetNumeroPassaporte()

            FechaExpedición.Text = AxDLTid1.DLTGetFechaExpedicion()
            FechaNacimiento.Text = AxDLTid1.DLTGetFechaNacimiento()
            FechaCaducidad.Text = AxDLTid1.DLTGetFechaValidez()
            OCRB.Text = AxDLTid1.DLTGetOCRB()

            viveEn.Text = AxDLTid1.DLTGetDomicilio1()
            Dim domi2 As String
            domi2 = AxDLTid1.DLTGetDomicilio2()
            ' The box named localidad shows the second address line, and provincia shows the
            ' third.
            localidad.Text = AxDLTid1.DLTGetDomicilio2()
            provincia.Text = AxDLTid1.DLTGetDomicilio3()

            hijoDe.Text = AxDLTid1.DLTGetHijoDe()
            localidadDeNacimiento.Text = AxDLTid1.DLTGetLocalidadNacimiento()
            provinciaDeNacimiento.Text = AxDLTid1.DLTGetProvinciaNacimiento()
            Documento.Text = AxDLTid1.DLTGetTipoDocumento()
            Pais.Text = AxDLTid1.DLTGetPais()
            Dim ficheroFotografia As String
            ' Only the photo's file name is fetched; no image is loaded onto the form.
            ficheroFotografia = AxDLTid1.DLTGetFicheroFotografia()

            Nacionalidad.Text = AxDLTid1.DLTGetNacionalidad()
        Else
            ' The boxes are cleared so that data from an earlier successful read does not stay on
            ' screen after a failure.
            nombre.Text = ""
            apellido1.Text = ""
            apellido2.Text = ""

            DNI.Text = ""
            Pasaporte.Text = ""

            FechaExpedición.Text = ""
            FechaNacimiento.Text = ""
            FechaCaducidad.Text = ""
            OCRB.Text = ""

            viveEn.Text = ""
            localidad.Text = ""
            provincia.Text = ""

            hijoDe.Text = ""
            localidadDeNacimiento.Text = ""
            provinciaDeNacimiento.Text = ""
            Documento.Text = ""
            Pais.Text = ""
            Nacionalidad.Text = ""
            MsgBox("Ha ocurrido un error (err=" & aux & ")")
        End If
    End Sub
    Private Sub AxDLTid1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub AxDLTid1_Enter_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
