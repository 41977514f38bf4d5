using System.Collections.Generic;
using System.Windows.Forms;
using NUnit.Framework;

namespace DltIdDemoCs.Tests
{
    /// <summary>The stand-in refuses every registration, as a licence server would.</summary>
    public class RegistroTests : FormTest
    {
        private const string Refused = "No se ha podido registrar el producto. Asegurese que el codigo proporcionado es correcto";

        /// <summary>Opens the dialog from its menu, reads a label, sends code with Registrar.</summary>
        private List<string> Register(string item, string label, string box, string code, out string shown)
        {
            string text = null;
            List<string> messages = Menu("Registrar", item, dialog =>
            {
                text = Ui.Get<Label>(dialog, label).Text;
                Ui.Get<TextBox>(dialog, box).Text = code;
                Ui.Get<Button>(dialog, "m_btRegistrar").PerformClick();
            });
            shown = text;
            return messages;
        }

        [TestCase("ABC-123")]
        [TestCase("")]
        public void DltIdShowsStateAndSerialAndRefusesTheCode(string code)
        {
            string serial = null;
            List<string> messages = Menu("Registrar", "DltId", dialog =>
            {
                serial = Ui.Get<Label>(dialog, "m_lbStatus").Text + "|" + Ui.Get<TextBox>(dialog, "m_edNumSerie").Text;
                Ui.Get<TextBox>(dialog, "m_edCodigo").Text = code;
                Ui.Get<Button>(dialog, "m_btRegistrar").PerformClick();
            });
            Assert.That(serial, Is.EqualTo("Producto No Registrado|STUB-0001"));
            Assert.That(messages, Is.EqualTo(new[] { Refused }));
        }

        [Test]
        public void DltIdServerShowsStateAndRefusesTheCode()
        {
            string status;
            Assert.That(Register("DltId Server", "m_lbStatus", "m_tbCodigo", "ABC-123", out status), Is.EqualTo(new[] { Refused }));
            Assert.That(status, Is.EqualTo("Producto No Registrado"));
        }

        [Test]
        public void TicketsRestaurantShowsCreditsAndRefusesTheCode()
        {
            string credits;
            Assert.That(Register("Tickets Restaurant", "m_lbInstalados", "m_tbCodigo", "ABC-123", out credits), Is.EqualTo(new[] { Refused }));
            Assert.That(credits, Is.EqualTo("0"));
        }
    }
}
