/*
 * Drives Form1 through its own buttons, menus and controls, on top of FormTest's per-test form and
 * settings. Each test points the scanner at a scan file with Settings or Scan, then triggers an
 * operation with Click or Menu. It checks the message boxes that call returns, in the order they
 * appeared, along with the result list, the image label and the picture box. Tests change the
 * settings between clicks and get different results, so each operation reads the settings file
 * anew when it runs.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text;
using System.Windows.Forms;
using NUnit.Framework;

namespace DltIdDemoCs.Tests
{
    public class Form1Tests : FormTest
    {
        /// <summary>
        /// Prefix of every operation error box; tests append the error text and the closing quote,
        /// as in Error + "No se encuentra el escáner'".
        /// </summary>
        private const string Error = "La operación ha devuelto el error: '";

        [Test]
        public void StartShowsMenusButtonsListPictureAndControlHosts()
        {
            List<string> menus = new List<string>();
            // Menu texts are compared by position with Is.EqualTo, so the order of the top-level
            // menus matters as well as their names.
            foreach (MenuItem menu in form.Menu.MenuItems)
                menus.Add(menu.Text);
            Assert.That(menus, Is.EqualTo(new[] { "Escaner", "Registrar", "Server", "Tarjeta Chip" }));
            // Each name is passed as the assertion message, so a failure names the button that is
            // not visible.
            foreach (string name in new[] { "m_btDocId", "m_btPasaporte", "m_btCheque", "buttonTarjetaChip", "buttonVerifySecurity", "buttonTicketRest", "m_btSalvarXML", "m_btNextImg" })
                Assert.That(Ui.Get<Button>(form, name).Visible, name);
            Assert.That(Ui.Get<ListBox>(form, "m_lstResults").Visible && Ui.Get<PictureBox>(form, "m_picImages").Visible);
            // Controls.Contains checks only direct children, so these three controls must sit on
            // the form itself and not inside a container.
            foreach (string name in new[] { "m_axDltIdAx4", "m_axDltIdDetectAx", "m_axDltIdSecurityVerificationAx" })
                Assert.That(form.Controls.Contains(Ui.Get<Control>(form, name)), name);
        }

        [TestCase("Escaner", "Seleccionar Fuente")]
        [TestCase("Server", "Configurar")]
        public void OperationMenusReportOnlyAnError(string top, string item)
        {
            // With the default dni.txt settings the item shows nothing; pointing documento into a
            // folder that does not exist makes the same item show the scanner error as its only
            // box.
            Assert.That(Menu(top, item), Is.Empty);
            Settings(Path.Combine(folder, "missing", "scan.txt"));
            Assert.That(Menu(top, item), Is.EqualTo(new[] { Error + "No se encuentra el escáner'" }));
        }

        [Test]
        public void SelectChipReaderDoesNotCheckItsResult()
        {
            // This is the same missing-folder setting that makes the other menus report an error,
            // yet this item still shows no box.
            Settings(Path.Combine(folder, "missing", "scan.txt"));
            Assert.That(Menu("Tarjeta Chip", "Seleccionar"), Is.Empty);
        }

        [Test]
        public void IdentityDocumentReadsBothSidesAndListsFieldsAndFirstImage()
        {
            // Typing goes through the message loop, so the combo box sees the text as keyboard
            // input; the read still succeeds with the unknown type "xyz".
            Ui.Type(Ui.Get<ComboBox>(form, "m_cbTipoDoc"), "xyz");
            Assert.That(Click("m_btDocId"), Is.Empty);
            // Has.Member checks presence only, so other fields and their order are free; the
            // address line keeps its trailing comma and space.
            Assert.That(Results(), Has.Member("-Tipo Documento: I").And.Member("-Número Documento: 12345678Z")
                .And.Member("-Nombre: MARIA GARCIA LOPEZ").And.Member("-Domicilio: C. MAYOR 1, MADRID, MADRID, ")
                .And.Member("-Codigo Postal: 28001"));
            // The label holds the path of the first image, which the default dni.txt sample names.
            Assert.That(ImageLabel, Is.EqualTo(Sample("dni_anverso.png")));
            Assert.That(Ui.Get<PictureBox>(form, "m_picImages").Image, Is.Not.Null);
        }

        [Test]
        public void IdentityDocumentAsksForTheSecondSideWhenConfigured()
        {
            // The second argument writes mostrar_pantalla_siguiente_cara=1, so the read shows the
            // next-side prompt and still lists the fields afterwards.
            Settings(Sample("dni.txt"), "1");
            Assert.That(Click("m_btDocId"), Is.EqualTo(new[] { "Por favor, introduzca la siguiente cara (demo CS)" }));
            Assert.That(Results(), Has.Member("-Número Documento: 12345678Z"));
        }

        [Test]
        public void ReadErrorsShowTheirTextAndKeepTheList()
        {
            // A missing file in a folder that exists gives the no-document error, while the
            // missing folder used above gives the no-scanner error.
            Settings(Path.Combine(folder, "none.txt"));
            foreach (string button in new[] { "m_btDocId", "m_btPasaporte", "m_btCheque" })
                Assert.That(Click(button), Is.EqualTo(new[] { Error + "No hay ningún documento en el escáner'" }), button);
            // The file exists, but neither line has the key=value form, so the read fails with the
            // unreadable-document error.
            Settings(Scan("no es una linea clave=valor", "sin igual"));
            Assert.That(Click("m_btDocId"), Is.EqualTo(new[] { Error + "No se ha podido leer el documento'" }));
            // The failed read adds no partial results to the list.
            Assert.That(Results(), Is.Empty);
        }

        [Test]
        public void PassportListsItsFields()
        {
            Settings(Sample("pasaporte.txt"));
            Assert.That(Click("m_btPasaporte"), Is.Empty);
            // The name field ends with a space, as the form lists it.
            Assert.That(Results(), Has.Member("-Tipo Documento: P").And.Member("-Número Pasaporte: PAB123456").And.Member("-Nombre: JOHN SMITH "));
        }

        [Test]
        public void PassportRejectsATwoSidedResult()
        {
            // The default dni.txt describes a two-sided document, so the passport button reports
            // it as an error instead of listing any fields.
            Assert.That(Click("m_btPasaporte"), Is.EqualTo(new[] { Error + "Documento leído; falta la siguiente cara'" }));
            Assert.That(Results(), Is.Empty);
        }

        [Test]
        public void ChequeListsItsFields()
        {
            Settings(Sample("cheque.txt"));
            Assert.That(Click("m_btCheque"), Is.Empty);
            Assert.That(Results(), Has.Member("-Tipo Documento: C").And.Member("-Número Documento: 0001234567"));
        }

        [Test]
        public void ChipCardListsItsFieldsOrShowsTheCardError()
        {
            // The default dni scan carries chip data; the passport sample gives the no-chip error,
            // with its detail repeated in parentheses.
            Assert.That(Click("buttonTarjetaChip"), Is.Empty);
            Assert.That(Results(), Has.Member("-Número Documento: 12345678Z"));
            Settings(Sample("pasaporte.txt"));
            Assert.That(Click("buttonTarjetaChip"), Is.EqualTo(new[] { Error + "El documento no tiene chip(El documento no tiene chip)'" }));
        }

        [Test]
        public void SecurityVerificationShowsStatusAndDoneItems()
        {
            // Verification works on the document read last, so a read must come first; the dni
            // read yields a success status, then a blank line, then one " - " line for each item
            // done.
            Click("m_btDocId");
            Assert.That(Click("buttonVerifySecurity"), Is.EqualTo(new[] {
                "Estado: SVS_Success\r\n\r\n - Zona MRZ correcta\r\n - Documento en vigor\r\n" }));
            Settings(Sample("pasaporte.txt"));
            Click("m_btPasaporte");
            // Only the status prefix is checked for the passport, not its items.
            Assert.That(Click("buttonVerifySecurity")[0], Does.StartWith("Estado: SVS_Warning"));
        }

        [Test]
        public void TicketRestaurantReportsOnlyANonZeroResult()
        {
            Settings(Sample("cheque.txt"));
            // A zero result shows no box; the dni sample returns -7, which appears in parentheses.
            Assert.That(Click("buttonTicketRest"), Is.Empty);
            Settings(Sample("dni.txt"));
            Assert.That(Click("buttonTicketRest"), Is.EqualTo(new[] { "Error al procesar ticket restaurant (-7)" }));
        }

        /// <summary>
        /// Each file name is the type letter, a hyphen and the number; the passport case expects no
        /// numero_documento element at all.
        /// </summary>
        [TestCase("dni.txt", "m_btDocId", "I-12345678Z.xml", "12345678Z")]
        [TestCase("pasaporte.txt", "m_btPasaporte", "P-PAB123456.xml", "")]
        public void SaveXmlWritesTheDocumentInLatin1AndOpensIt(string scan, string button, string file, string number)
        {
            Settings(Sample(scan));
            Click(button);
            // Opening the saved file can throw Win32Exception when nothing can open it, so the
            // exception is kept and the file checks still run; it then only raises a warning.
            Win32Exception opening = null;
            try { Click("m_btSalvarXML"); }
            catch (Win32Exception e) { opening = e; }
            string path = Path.Combine(folder, file);
            Assert.That(File.Exists(path), path);
            // Reading back as ISO-8859-1 decodes accented text the way it was written; lines[0] is
            // the XML declaration.
            string[] lines = File.ReadAllLines(path, Encoding.GetEncoding("ISO-8859-1"));
            Assert.That(lines[0], Does.Contain("encoding=\"ISO-8859-1\""));
            // The first letter of the file name is the expected type, for example "I" from
            // "I-12345678Z.xml".
            Assert.That(string.Join("\n", lines), Does.Contain("<tipo_documento>" + file.Substring(0, 1) + "</tipo_documento>"));
            Assert.That(string.Join("\n", lines).Contains("<numero_documento>"), Is.EqualTo(number != ""));
            if (opening != null)
                Assert.Warn("Written, but Mono could not open it: " + opening.Message + " (README, Known gaps)");
        }

        /// <summary>
        /// Builds a 2×2 PNG as a base64 data URI, so a scan slot can carry inline image data
        /// instead of a file path.
        /// </summary>
        private static string Png()
        {
            using (Bitmap bitmap = new Bitmap(2, 2))
            using (MemoryStream ms = new MemoryStream())
            {
                bitmap.Save(ms, ImageFormat.Png);
                return "data:image/png;base64, " + Convert.ToBase64String(ms.ToArray());
            }
        }

        [Test]
        public void NextImageCyclesSidesPhotoAndSignature()
        {
            string firma = Png();
            Settings(Scan("fichero_imagen1=" + Sample("dni_anverso.png"), "fichero_imagen2=" + Sample("dni_reverso.png"),
                "fichero_fotografia=" + Sample("foto.png"), "fichero_firma=" + firma));
            Click("m_btDocId");
            // The first label comes from the read itself; four Next clicks then show back, photo
            // and signature, and wrap round to the front, five labels in all.
            List<string> labels = new List<string> { ImageLabel };
            for (int i = 0; i < 4; i++)
            {
                Click("m_btNextImg");
                labels.Add(ImageLabel);
            }
            // For the data URI the label shows only its first 50 characters.
            Assert.That(labels, Is.EqualTo(new[] { Sample("dni_anverso.png"), Sample("dni_reverso.png"), Sample("foto.png"), firma.Substring(0, 50), Sample("dni_anverso.png") }));
        }

        [Test]
        public void PictureClickSkipsEmptySlots()
        {
            // Only the first image and the signature are set, which leaves the back and photo
            // slots empty.
            Settings(Scan("fichero_imagen1=" + Sample("dni_anverso.png"), "fichero_firma=" + Sample("foto.png")));
            Click("m_btDocId");
            PictureBox picture = Ui.Get<PictureBox>(form, "m_picImages");
            // OnClick is protected, so it is invoked by reflection to act as a click on the
            // picture; one click goes from the front past both empty slots to the signature.
            typeof(Control).GetMethod("OnClick", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                .Invoke(picture, new object[] { EventArgs.Empty });
            Assert.That(ImageLabel, Is.EqualTo(Sample("foto.png")));
            Assert.That(picture.Image, Is.Not.Null);
        }

        [Test]
        public void AutomaticCaptureShowsEachCapturedDocumentUntilUnchecked()
        {
            CheckBox captura = Ui.Get<CheckBox>(form, "checkBoxCapturaAuto");
            // Ui.Run records any boxes the capture shows, and Pump keeps the message loop turning
            // until the first result appears or five seconds pass.
            List<string> shown = Ui.Run(() =>
            {
                captura.Checked = true;
                Ui.Pump(() => Results().Count > 0);
            });
            // Automatic capture shows its own prompt text, unlike the next-side box of a button
            // read.
            Assert.That(shown, Is.EqualTo(new[] { "Introduzca la siguiente cara" }));
            Assert.That(Results(), Has.Member("-Número Documento: 12345678Z"));
            // While capture is on, both read buttons are disabled.
            Assert.That(Ui.Get<Button>(form, "m_btDocId").Enabled || Ui.Get<Button>(form, "m_btPasaporte").Enabled, Is.False);

            // Scan overwrites scan.txt in the test folder; pointing the settings at it lets the
            // running capture pick up the new passport.
            string scan = Scan("tipo_documento=P", "numero_passaporte=X1");
            Settings(scan);
            Assert.That(Ui.Pump(() => Results().Contains("-Número Pasaporte: X1")));

            captura.Checked = false;
            Assert.That(Ui.Get<Button>(form, "m_btDocId").Enabled && Ui.Get<Button>(form, "m_btPasaporte").Enabled);
            // Rewriting the same file and moving its write time a minute ahead makes it differ
            // from the last scan even by timestamp; with capture off it must stay unread for a
            // full second.
            Scan("tipo_documento=P", "numero_passaporte=X2");
            File.SetLastWriteTimeUtc(scan, DateTime.UtcNow.AddMinutes(1));
            Assert.That(Ui.Pump(() => Results().Contains("-Número Pasaporte: X2"), 1000), Is.False);
        }

        [Test]
        public void ClosingEndsCaptureAndForgetsTheDocument()
        {
            // The first document must be captured before closing, so that closing has a document
            // to forget.
            Ui.Run(() => { Ui.Get<CheckBox>(form, "checkBoxCapturaAuto").Checked = true; Ui.Pump(() => Results().Count > 0); });
            Ui.Run(form.Close);
            AxDltIdAx4Lib.AxDltIdAx control = Ui.Get<AxDltIdAx4Lib.AxDltIdAx>(form, "m_axDltIdAx4");
            Assert.That(control.DLTGetNumeroDocumento(), Is.Empty);
            // The list is cleared and the control itself is polled, because the closed form is no
            // longer expected to list anything.
            Ui.Get<ListBox>(form, "m_lstResults").Items.Clear();
            string scan = Scan("tipo_documento=P", "numero_passaporte=X3");
            Settings(scan);
            bool read = false;
            // Pump runs inside Ui.Run so any box would be closed; an empty passport number after a
            // second shows the capture ended with the form.
            Ui.Run(() => read = Ui.Pump(() => control.DLTGetNumeroPassaporte() != "", 1000));
            Assert.That(read, Is.False);
        }
    }
}
