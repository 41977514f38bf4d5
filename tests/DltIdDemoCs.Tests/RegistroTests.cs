/*
 * Checks the three dialogs under the Registrar menu. Register opens one through Menu and reads
 * what it shows before typing a code, then presses its Registrar button. Each test then expects
 * exactly one box, the refusal, whatever code was entered, even an empty one.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using NUnit.Framework;

namespace DltIdDemoCs.Tests
{
    /// <summary>The stand-in refuses every registration, as a licence server would.</summary>
    public class RegistroTests : FormTest
    {
        /// <summary>
        /// The refusal text is compared exactly, including its unaccented spelling.
        /// </summary>
        private const string Refused = "No se ha podido registrar el producto. Asegurese que el codigo proporcionado es correcto";

        /// <summary>Opens the dialog from its menu, reads what it shows, sends code with Registrar.</summary>
        private List<string> Register(string item, Func<Form, string> read, string box, string code, out string shown)
        {
            string text = null;
            // The callback runs once the dialog is visible, and it reads the dialog before typing
            // so the captured text is what the dialog opened with.
            List<string> messages = Menu("Registrar", item, dialog =>
            {
                text = read(dialog);
                Ui.Get<TextBox>(dialog, box).Text = code;
                Ui.Get<Button>(dialog, "m_btRegistrar").PerformClick();
            });
            // An out parameter cannot be assigned inside a lambda, so the text goes through a
            // captured local and is copied here.
            shown = text;
            return messages;
        }

        private static string Label(Form dialog, string name) { return Ui.Get<Label>(dialog, name).Text; }

        [TestCase("ABC-123")]
        [TestCase("")]
        public void DltIdShowsStateAndSerialAndRefusesTheCode(string code)
        {
            string serial;
            // The status and serial are joined with "|" so that one string checks both; the serial
            // comes from numero_serie in the settings file.
            List<string> messages = Register("DltId", dialog => Label(dialog, "m_lbStatus") + "|" + Ui.Get<TextBox>(dialog, "m_edNumSerie").Text, "m_edCodigo", code, out serial);
            Assert.That(serial, Is.EqualTo("Producto No Registrado|STUB-0001"));
            Assert.That(messages, Is.EqualTo(new[] { Refused }));
        }

        [Test]
        public void DltIdServerShowsStateAndRefusesTheCode()
        {
            string status;
            Assert.That(Register("DltId Server", dialog => Label(dialog, "m_lbStatus"), "m_tbCodigo", "ABC-123", out status), Is.EqualTo(new[] { Refused }));
            Assert.That(status, Is.EqualTo("Producto No Registrado"));
        }

        [Test]
        public void TicketsRestaurantShowsCreditsAndRefusesTheCode()
        {
            string credits;
            Assert.That(Register("Tickets Restaurant", dialog => Label(dialog, "m_lbInstalados"), "m_tbCodigo", "ABC-123", out credits), Is.EqualTo(new[] { Refused }));
            // The credits label shows "0" installed tickets.
            Assert.That(credits, Is.EqualTo("0"));
        }
    }
}
