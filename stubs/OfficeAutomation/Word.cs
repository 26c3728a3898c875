// Stand-in for Microsoft.Office.Interop.Word (Word is not on this machine and there is no COM): the
// application class that 007 names, found by CreateObject("Word.Application") through its ProgId, with the
// members that 007's printing calls: open a document, save it as PDF or in another format, close, quit.
// Word's own conversion is handed on to LibreOffice (Debian's libreoffice-writer-nogui), run headless as
// `soffice --convert-to`; the program is named by the variable TORLAVO_SOFFICE, else `soffice` on the PATH.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Word
{
    public enum WdSaveFormat
    {
        wdFormatDocument = 0,
        wdFormatRTF = 6,
        wdFormatXMLDocument = 12,
        wdFormatPDF = 17
    }

    [ProgId("Word.Application")]
    public class Application
    {
        public Application()
        {
            Documents = new Documents(this);
        }

        public Documents Documents { get; }

        public bool Visible { get; set; }

        public void Quit(object SaveChanges = null)
        {
            foreach (Document d in new List<Document>(Documents.Ouverts)) d.Close(SaveChanges);
        }
    }

    public class Documents
    {
        internal readonly List<Document> Ouverts = new List<Document>();
        private readonly Application _application;

        internal Documents(Application application) { _application = application; }

        public int Count => Ouverts.Count;

        /// <summary>Opens the file (it must exist; Word's message otherwise).</summary>
        public Document Open(object FileName, object ConfirmConversions = null, object ReadOnly = null)
        {
            string chemin = Path.GetFullPath((string)FileName);
            if (!File.Exists(chemin)) throw new COMException("Ce fichier est introuvable. (" + chemin + ")");
            var document = new Document(this, chemin, ReadOnly is bool b && b);
            Ouverts.Add(document);
            return document;
        }
    }

    public class Document
    {
        private readonly Documents _documents;

        internal Document(Documents documents, string chemin, bool lecture_seule)
        {
            _documents = documents;
            FullName = chemin;
            ReadOnly = lecture_seule;
        }

        public string FullName { get; private set; }
        public bool ReadOnly { get; }

        /// <summary>Writes the document to FileName: a copy in its own format, else converted by LibreOffice.</summary>
        public void SaveAs2(object FileName, object FileFormat = null)
        {
            string cible = Path.GetFullPath((string)FileName);
            string extension = FileFormat == null ? Path.GetExtension(FullName).TrimStart('.') : Extension((WdSaveFormat)Convert.ToInt32(FileFormat));
            Directory.CreateDirectory(Path.GetDirectoryName(cible));
            if (string.Equals(Path.GetExtension(FullName).TrimStart('.'), extension, StringComparison.OrdinalIgnoreCase))
                File.Copy(FullName, cible, true);
            else
                Convertir(FullName, cible, extension);
            FullName = cible;
        }

        public void Close(object SaveChanges = null)
        {
            _documents.Ouverts.Remove(this);
        }

        private static string Extension(WdSaveFormat format)
        {
            switch (format)
            {
                case WdSaveFormat.wdFormatPDF: return "pdf";
                case WdSaveFormat.wdFormatXMLDocument: return "docx";
                case WdSaveFormat.wdFormatRTF: return "rtf";
                default: return "doc";
            }
        }

        private static void Convertir(string source, string cible, string extension)
        {
            string dossier = Path.Combine(Path.GetTempPath(), "word_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dossier);
            try
            {
                string programme = Environment.GetEnvironmentVariable("TORLAVO_SOFFICE");
                var info = new ProcessStartInfo(string.IsNullOrEmpty(programme) ? "soffice" : programme,
                    $"-env:UserInstallation=file://{dossier}/profil --headless --convert-to {extension} --outdir \"{dossier}\" \"{source}\"")
                    { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true };
                Process p;
                try { p = Process.Start(info); }
                catch (Exception ex) { throw new COMException("LibreOffice (soffice) ne peut être lancé : " + ex.Message); }
                string erreurs = p.StandardError.ReadToEnd();
                p.StandardOutput.ReadToEnd();
                if (!p.WaitForExit(120000)) { p.Kill(); throw new COMException("La conversion de " + source + " n'a pas abouti."); }
                string produit = Path.Combine(dossier, Path.GetFileNameWithoutExtension(source) + "." + extension);
                if (!File.Exists(produit)) throw new COMException("La conversion de " + source + " a échoué. " + erreurs);
                File.Copy(produit, cible, true);
            }
            finally
            {
                try { Directory.Delete(dossier, true); } catch (IOException) { }
            }
        }
    }
}
