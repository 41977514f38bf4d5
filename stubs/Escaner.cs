/*
 * Device stand-in (stubs/): the scanner behind the DltId ActiveX controls. It is no scanner
 * driver: a "scan" is a text file of key=value lines that the user writes, named by the setting
 * [ESCANER] documento of DltIdStub.ini, which lies beside this assembly. The three control
 * classes of this folder read the last scan kept here.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace DltIdStub
{
    internal static class Escaner
    {
        /// <summary>Fields of the last document read; empty before the first read.</summary>
        private static Dictionary<string, string> campos = new Dictionary<string, string>();

        /// <summary>True after the first side of a two-sided scan (caras=2) was read.</summary>
        private static bool caraPendiente;

        public static string SCardError = "";

        public static string IniPath
        {
            get { return Path.Combine(Path.GetDirectoryName(typeof(Escaner).Assembly.Location), "DltIdStub.ini"); }
        }

        /// <summary>Value of key in [section] of DltIdStub.ini, or "" when either is missing.</summary>
        public static string Setting(string section, string key)
        {
            Dictionary<string, string> values;
            return Ini(IniPath).TryGetValue(section.ToUpperInvariant(), out values) && values.TryGetValue(key, out key) ? key : "";
        }

        private static Dictionary<string, Dictionary<string, string>> Ini(string path)
        {
            Dictionary<string, Dictionary<string, string>> ini = new Dictionary<string, Dictionary<string, string>>();
            Dictionary<string, string> section = null;
            if (!File.Exists(path))
                return ini;
            foreach (string raw in File.ReadAllLines(path))
            {
                string line = raw.Trim();
                if (line.StartsWith("[") && line.EndsWith("]"))
                    ini[line.Substring(1, line.Length - 2).Trim().ToUpperInvariant()] = section = new Dictionary<string, string>();
                else if (section != null && line.IndexOf('=') > 0 && !line.StartsWith(";"))
                    section[line.Substring(0, line.IndexOf('=')).Trim()] = line.Substring(line.IndexOf('=') + 1).Trim();
            }
            return ini;
        }

        /// <summary>Full path of the scan file; a relative setting is taken from the ini's folder.</summary>
        public static string DocumentoPath
        {
            get
            {
                string documento = Setting("ESCANER", "documento");
                return documento == "" ? "" : Path.GetFullPath(Path.Combine(Path.GetDirectoryName(IniPath), documento));
            }
        }

        /// <summary>
        /// Reads the scan file: 0 with its fields, -1 when there is none, -3 when a line is no
        /// key=value pair. Image fields that are relative paths are taken from the scan's folder.
        /// </summary>
        public static int Leer(out Dictionary<string, string> fields)
        {
            fields = new Dictionary<string, string>();
            string path = DocumentoPath;
            if (path == "" || !File.Exists(path))
                return -1;
            foreach (string raw in File.ReadAllLines(path))
            {
                string line = raw.Trim();
                if (line == "" || line.StartsWith(";"))
                    continue;
                int eq = line.IndexOf('=');
                if (eq <= 0)
                    return -3;
                string key = line.Substring(0, eq).Trim(), value = line.Substring(eq + 1).Trim();
                if (key.StartsWith("fichero_") && value != "" && !value.Contains("base64") && !Path.IsPathRooted(value))
                    value = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(path), value));
                fields[key] = value;
            }
            return 0;
        }

        /// <summary>
        /// A new scan (nuevoScaneo != 0) reads the file and answers 1 when it holds a second side
        /// (caras=2); the next call with nuevoScaneo 0 takes that side. A failed read forgets the
        /// last document.
        /// </summary>
        public static int GetDocument(int tipoDocumento, int nuevoScaneo)
        {
            if (nuevoScaneo == 0)
            {
                if (!caraPendiente)
                    return -4;
                caraPendiente = false;
                return 0;
            }
            Dictionary<string, string> fields;
            int res = Leer(out fields);
            campos = fields;
            caraPendiente = res == 0 && Campo("caras") == "2";
            return res != 0 ? res : caraPendiente ? 1 : 0;
        }

        public static int GetDocumentSCard(int tipoDocumento)
        {
            Dictionary<string, string> fields;
            int res = Leer(out fields);
            if (res != 0)
            {
                SCardError = "No hay tarjeta en el lector";
                return res;
            }
            if (!fields.ContainsKey("chip") || fields["chip"] != "1")
            {
                SCardError = "El documento no tiene chip";
                return -5;
            }
            campos = fields;
            caraPendiente = false;
            SCardError = "";
            return 0;
        }

        public static string Campo(string key)
        {
            string value;
            return campos.TryGetValue(key, out value) ? value : "";
        }

        public static void Olvidar()
        {
            campos = new Dictionary<string, string>();
            caraPendiente = false;
        }

        public static string Error(int codigo)
        {
            switch (codigo)
            {
                case 0: return "Correcto";
                case 1: return "Documento leído; falta la siguiente cara";
                case -1: return "No hay ningún documento en el escáner";
                case -2: return "Operación no soportada";
                case -3: return "No se ha podido leer el documento";
                case -4: return "No hay ninguna cara pendiente de leer";
                case -5: return "El documento no tiene chip";
                case -6: return "No se encuentra el escáner";
                default: return "Error desconocido (" + codigo + ")";
            }
        }
    }
}
