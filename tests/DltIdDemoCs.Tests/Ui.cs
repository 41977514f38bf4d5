using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using NUnit.Framework;

[assembly: Apartment(System.Threading.ApartmentState.STA)]

namespace DltIdDemoCs.Tests
{
    /// <summary>
    /// Runs a user's action on the test thread while a timer answers the modal windows it opens:
    /// each message box is recorded and closed, each other new form is handed to a callback once.
    /// </summary>
    internal static class Ui
    {
        public static List<string> Run(Action action, Action<Form> dialog = null)
        {
            List<string> shown = new List<string>();
            HashSet<Form> seen = new HashSet<Form>();
            foreach (Form f in Application.OpenForms)
                seen.Add(f);
            Timer timer = new Timer { Interval = 50 };
            timer.Tick += delegate
            {
                foreach (Form f in new List<Form>(Application.OpenForms.Cast<Form>()))
                {
                    if (seen.Contains(f) || !f.Visible)
                        continue;
                    seen.Add(f);
                    if (f.GetType().Name == "MessageBoxForm")
                    {
                        shown.Add((string)Field(f, "msgbox_text"));
                        f.Close();
                    }
                    else if (dialog != null)
                        f.BeginInvoke(new Action(() => dialog(f)));
                }
            };
            timer.Start();
            try { action(); }
            finally { timer.Dispose(); }
            return shown;
        }

        /// <summary>Runs the message loop until done answers true or the time is up.</summary>
        public static bool Pump(Func<bool> done, int milliseconds = 5000)
        {
            DateTime end = DateTime.Now.AddMilliseconds(milliseconds);
            while (!done() && DateTime.Now < end)
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(20);
            }
            return done();
        }

        /// <summary>
        /// Types text into a control as the keyboard does: a WM_CHAR a character, posted to its
        /// window and handled by the message loop (Mono's XplatUI posts it).
        /// </summary>
        public static void Type(Control control, string text)
        {
            Type msg = typeof(Control).Assembly.GetType("System.Windows.Forms.Msg");
            MethodInfo post = typeof(Control).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("PostMessage",
                BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public, null, new[] { typeof(IntPtr), msg, typeof(IntPtr), typeof(IntPtr) }, null);
            object wmChar = Enum.Parse(msg, "WM_CHAR");
            foreach (char c in text)
                post.Invoke(null, new object[] { control.Handle, wmChar, (IntPtr)c, IntPtr.Zero });
            Application.DoEvents();
        }

        public static object Field(object target, string name)
        {
            for (Type t = target.GetType(); t != null; t = t.BaseType)
            {
                FieldInfo field = t.GetField(name, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance);
                if (field != null)
                    return field.GetValue(target);
            }
            throw new MissingFieldException(target.GetType().Name, name);
        }

        public static T Get<T>(object target, string name) { return (T)Field(target, name); }
    }

    /// <summary>
    /// Each test starts Form1 as Main does, with DltIdStub.ini beside the stand-in pointing the
    /// scanner at a scan of the test and carpeta_imagenes at the test's own folder.
    /// </summary>
    public abstract class FormTest
    {
        protected Form1 form;
        protected string folder;

        protected static string Dir { get { return TestContext.CurrentContext.TestDirectory; } }

        protected static string Sample(string name) { return Path.Combine(Dir, "scans", name); }

        [SetUp]
        public void Open()
        {
            folder = Path.Combine(Path.GetTempPath(), "dltid-tests", Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            Settings(Sample("dni.txt"));
            form = new Form1();
            Ui.Run(() => { form.Show(); Application.DoEvents(); });
        }

        [TearDown]
        public void Close()
        {
            if (!form.IsDisposed)
                Ui.Run(form.Close);
            form.Dispose();
            Directory.Delete(folder, true);
        }

        protected void Settings(string documento, string siguienteCara = "0")
        {
            File.WriteAllLines(Path.Combine(Dir, "DltIdStub.ini"), new[] {
                "[ESCANER]", "documento=" + documento, "numero_serie=STUB-0001",
                "[CONFIGURACION]", "carpeta_imagenes=" + folder + "/", "mostrar_pantalla_siguiente_cara=" + siguienteCara });
        }

        /// <summary>Writes a scan of the given lines into the test's folder and returns its path.</summary>
        protected string Scan(params string[] lines)
        {
            string path = Path.Combine(folder, "scan.txt");
            File.WriteAllLines(path, lines);
            return path;
        }

        protected List<string> Click(string button)
        {
            return Ui.Run(() => Ui.Get<Button>(form, button).PerformClick());
        }

        protected List<string> Menu(string top, string item, Action<Form> dialog = null)
        {
            foreach (MenuItem menu in form.Menu.MenuItems)
                foreach (MenuItem sub in menu.MenuItems)
                    if (menu.Text == top && sub.Text == item)
                        return Ui.Run(sub.PerformClick, dialog);
            throw new ArgumentException(top + " > " + item);
        }

        protected List<string> Results()
        {
            List<string> items = new List<string>();
            foreach (object o in Ui.Get<ListBox>(form, "m_lstResults").Items)
                items.Add(o.ToString());
            return items;
        }

        protected string ImageLabel { get { return Ui.Get<Label>(form, "m_lbImage").Text; } }
    }
}
