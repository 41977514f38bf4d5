' Runs Form1 under NUnit in a single-threaded apartment, as Windows Forms requires. Each test
' first writes DltIdStub.ini naming a scan file and makes an empty temporary folder, then builds
' the form. Run performs an action while a timer collects the text of every new message box. Box
' and Capture reach the form's members by reflection. The second test rewrites the ini between
' captures and expects a different outcome.
<Assembly: Apartment(System.Threading.ApartmentState.STA)>

''' <summary>
''' Starts Form1 with DltIdStub.ini beside the stand-in pointing the scanner at a scan; a timer
''' records and closes each message box that an action opens.
''' </summary>
Public Class Form1Tests
    Private form As DLTidVBActiveX.Form1
    Private folder As String

    Private Shared ReadOnly Property Dir As String
        Get
            Return TestContext.CurrentContext.TestDirectory
        End Get
    End Property

    Private Sub Settings(documento As String)
        ' The file is rewritten whole each time, so the last call decides which scan the next
        ' capture reads.
        File.WriteAllLines(Path.Combine(Dir, "DltIdStub.ini"), New String() {"[ESCANER]", "documento=" & documento, "[CONFIGURACION]", "carpeta_imagenes=/tmp/"})
    End Sub

    Private Function Run(action As Action) As List(Of String)
        Dim shown As New List(Of String)
        Dim seen As New HashSet(Of Form)
        ' Forms open before the action are marked as seen, so only boxes the action opens get
        ' recorded.
        For Each f As Form In Application.OpenForms
            seen.Add(f)
        Next
        Dim timer As New Timer With {.Interval = 50}
        ' A Windows Forms timer ticks on the UI thread only while messages are pumped, such as
        ' inside a modal message box, so it can close that box and let the action return.
        AddHandler timer.Tick, Sub()
                                   ' Copied first because closing a form changes
                                   ' Application.OpenForms during enumeration.
                                   Dim open As New List(Of Form)
                                   For Each f As Form In Application.OpenForms
                                       open.Add(f)
                                   Next
                                   For Each f As Form In open
                                       If Not seen.Contains(f) AndAlso f.Visible AndAlso f.GetType().Name = "MessageBoxForm" Then
                                           seen.Add(f)
                                           ' Reads the box's private msgbox_text field.
                                           shown.Add(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                           f.Close()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return shown
    End Function

    Private Function Box(name As String) As String
        Return CType(form.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(form), TextBox).Text
    End Function

    Private Function Capture() As List(Of String)
        Dim button As Button = form.GetType().GetProperty("Button2", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(form)
        Return Run(AddressOf button.PerformClick)
    End Function

    <SetUp>
    Public Sub Open()
        ' The "N" format gives 32 hex digits without hyphens, so each test gets its own folder.
        folder = Path.Combine(Path.GetTempPath(), "dltid-vb-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Settings(Path.Combine(Dir, "scans", "dni.txt"))
    End Sub

    <TearDown>
    Public Sub Close()
        If form IsNot Nothing Then form.Dispose()
        ' Deletes recursively, including anything created in the folder.
        Directory.Delete(folder, True)
    End Sub

    <Test>
    Public Sub StartCreatesTheControlObjectAndOpensTheWindow()
        form = New DLTidVBActiveX.Form1()
        Assert.That(Run(AddressOf form.Show), [Is].Empty)
        Assert.That(form.Visible)
    End Sub

    <Test>
    Public Sub CaptureFillsTheBoxesOrClearsThemAndShowsTheError()
        form = New DLTidVBActiveX.Form1()
        form.Show()
        Assert.That(Capture(), [Is].Empty)
        Assert.That(Box("nombre") & "|" & Box("apellido1") & "|" & Box("DNI") & "|" & Box("localidad") & "|" & Box("Documento"), [Is].EqualTo("MARIA|GARCIA|12345678Z|MADRID|I"))
        ' none.txt is never created in the new folder, so this capture must fail, report err=-1
        ' and leave the boxes empty.
        Settings(Path.Combine(folder, "none.txt"))
        Assert.That(Capture(), [Is].EqualTo(New String() {"Ha ocurrido un error (err=-1)"}))
        Assert.That(Box("nombre") & Box("DNI") & Box("Documento"), [Is].Empty)
    End Sub
End Class
