using System;
using System.IO;
using RalsaLin.Document;

// Builds a document of one paragraph, saves it as .docx, loads it again and prints its text, then writes it as
// a PDF, into the folder given (the temporary folder by default). The library's licence check stays in force:
// without a key set by ComponentInfo.SetLicense the run stops at the first document and says why.
internal static class Program
{
    private static int Main(string[] args)
    {
        string dossier = args.Length > 0 ? args[0] : Path.GetTempPath();
        try
        {
            var document = new DocumentModel();
            document.Sections.Add(new Section(document, new Paragraph(document, "Rapport de diagnostic")));
            string docx = Path.Combine(dossier, "rapport.docx");
            document.Save(docx);
            Console.WriteLine(DocumentModel.Load(docx).Content.ToString());
            document.Save(Path.Combine(dossier, "rapport.pdf"));
            return 0;
        }
        catch (Exception e) when (e.GetType().Name == "LicenseException")
        {
            Console.WriteLine("Licence refusée : " + e.Message);
            return 2;
        }
    }
}
