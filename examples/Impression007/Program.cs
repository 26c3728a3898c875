// Example caller of parts 007 and 035: writes into the folder given (default: the current one) a QR
// code of a text, the DPE label of two values and its PDF, then the XML of a dossier, read back.
// Run: mono build/bin/examples/Impression007/Impression007/Impression007.exe [folder] [text] [kWh] [kg CO2]
using System;
using System.IO;
using System.Xml.Serialization;
using QRCoder;
using Torlavo.mDPEImp;
using Torlavo.PDF;
using Torlavo.Virtualisation;
using XML_Ralbenex;

static class Program
{
    static void Main(string[] args)
    {
        string dossier = args.Length > 0 ? args[0] : ".";
        string texte = args.Length > 1 ? args[1] : "https://observatoire-dpe.example/2394E0123456X";
        double energie = args.Length > 2 ? double.Parse(args[2]) : 182, co2 = args.Length > 3 ? double.Parse(args[3]) : 12;

        new GenerateQRCode().RenderQrCode(texte).Save(Path.Combine(dossier, "qrcode.png"));

        string etiquette = Path.Combine(dossier, "etiquette.png");
        C_Etiquette_DPE_2020.Afficher_etiquette_Enerige_Climat_Simple_Resume(C_DPE_Habitation_Valeur.Maison_Individuelle,
            "H1a", 100, 80, energie, co2, false, true, false).Save(etiquette);
        new Pdf_Traitement().ConvertImageToPDF(etiquette, Path.Combine(dossier, "etiquette.pdf"));
        string justif = "";
        string classe = C_Etiquette_DPE_2020.Etiquettes_Details_2024("H1a", 100, 80, energie, co2, ref justif).Classe_Etiquette_Energie_Climat;

        var conclusion = new DossierDeDiagnosticsDiagnosticsDPERequisFourniConclusion {
            ConsommationEnergie = (decimal)energie, ConsommationEnergieSpecified = true,
            EmissionGES = (decimal)co2, EmissionGESSpecified = true,
            ConsommationEtiquette = (EtiquetteDPE)Enum.Parse(typeof(EtiquetteDPE), classe), ConsommationEtiquetteSpecified = true };
        var d = new DossierDeDiagnostics {
            VersionFormatEchange = "1.0",
            InformationsDossier = new DossierDeDiagnosticsInformationsDossier { ReferenceDossier = "D-42", DateCreation = DateTime.Today },
            Diagnostics = new DossierDeDiagnosticsDiagnostics { DPE = new DossierDeDiagnosticsDiagnosticsDPE {
                Item = new DossierDeDiagnosticsDiagnosticsDPERequis { Item = new DossierDeDiagnosticsDiagnosticsDPERequisFourni { Conclusion = conclusion } } } } };
        string xml = Path.Combine(dossier, "dossier.xml");
        var s = new XmlSerializer(typeof(DossierDeDiagnostics));
        using (var w = File.Create(xml)) s.Serialize(w, d);
        using (var r = File.OpenRead(xml)) d = (DossierDeDiagnostics)s.Deserialize(r);
        var lu = ((DossierDeDiagnosticsDiagnosticsDPERequisFourni)d.Diagnostics.DPE.Item.Item).Conclusion;
        Console.WriteLine($"{d.InformationsDossier.ReferenceDossier}: DPE {lu.ConsommationEtiquette}, {lu.ConsommationEnergie} kWh/m².an, {lu.EmissionGES} kg CO2/m².an");
    }
}
