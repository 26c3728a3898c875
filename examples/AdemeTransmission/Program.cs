// Example caller of 016's mDPE_2020_ADEME: builds the DPE 2021 XML from a dossier's DPE data, has its
// null values left out (Mdl_Classes_Analyse), and sends it through the transmission frame
// (Ctrltransmission), which prints the ADEME's answer: the DPE number and its QR code, or the errors.
// Usage: ADEME_API_URL=http://127.0.0.1:PORT/ AdemeTransmission.exe [field=value ...]
// (fields: code_postal, commune, annee_construction, surface, classe_energie, classe_ges; empty = missing).
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using System.Xml.Serialization;
using Torlavo.mDPE_2020_ADEME;

static class Program
{
    [STAThread]
    static void Main(string[] args)
    {
        var champs = new Dictionary<string, string> {
            ["code_postal"] = "75011", ["commune"] = "Paris", ["annee_construction"] = "1975", ["surface"] = "62.5",
            ["classe_energie"] = "D", ["classe_ges"] = "C" };
        foreach (string arg in args)
            champs[arg.Split('=')[0]] = arg.Substring(arg.IndexOf('=') + 1);
        var dossier = new C_Dossier_DPE_Resume {
            code_postal = champs["code_postal"], commune = champs["commune"], annee_construction = champs["annee_construction"],
            classe_consommation_energie = champs["classe_energie"], classe_estimation_ges = champs["classe_ges"] };

        string fichier = Path.Combine(Path.GetTempPath(), "dpe_ademe.xml");
        File.WriteAllText(fichier, Construire_XML(dossier, champs["surface"]));
        Console.WriteLine("XML : " + fichier);

        var fenetre = new Form { Width = 720, Height = 560, Text = "Transmission ADEME" };
        var cadre = new TransparenceCarillon { Dock = DockStyle.Fill, cfenetreparent = fenetre, _Mode_ademe_DEV = true };
        var transmission = new Ctrltransmission { Dock = DockStyle.Fill };
        cadre.Controls.Add(transmission);
        fenetre.Controls.Add(cadre);
        cadre.VisibleChanged += (s, e) => {
            if (cadre.Visible) return;
            Console.WriteLine("Numéro ADEME : " + cadre.Txt_num_ademe_v2.Text);
            Console.WriteLine("QR code : " + cadre.Lbl_DPE_QrCode.Text);
            Console.WriteLine("Statut : " + cadre.ADEME_Status + "\r\nMessage : " + cadre.ADEME_Message);
            fenetre.Close();
        };
        C_Comunication_Fram_Transfert_DPE parent = cadre;
        fenetre.Shown += (s, e) => transmission.Initialiser(dossier, ref parent, C_Identifiant_Ademe.Operateur_DEV_login,
            C_Identifiant_Ademe.Operateur_DEV_MDP, fichier, "", false);
        Application.Run(fenetre);
    }

    // The caller's part: the dossier's data into the observatory's schema classes, then the XML.
    static string Construire_XML(C_Dossier_DPE_Resume dossier, string surface)
    {
        var dpe = new dpe {
            version = "2.6",
            administratif = new administratif {
                enum_version_id = administratifEnum_version_id.Item26, enum_modele_dpe_id = 1,
                date_visite_diagnostiqueur = DateTime.Today, date_etablissement_dpe = DateTime.Today,
                diagnostiqueur = new administratifDiagnostiqueur {
                    nom_diagnostiqueur = C_Identifiant_Ademe.Operateur_DEV_NOM, prenom_diagnostiqueur = C_Identifiant_Ademe.Operateur_DEV_Prenom,
                    numero_certification_diagnostiqueur = C_Identifiant_Ademe.Operateur_DEV_NumCertif },
                geolocalisation = new administratifGeolocalisation { adresses = new administratifGeolocalisationAdresses {
                    adresse_bien = new t_adresse { code_postal_brut = dossier.code_postal, nom_commune_brut = dossier.commune } } } },
            Item = new logement {
                caracteristique_generale = new logementCaracteristique_generale {
                    annee_construction = int.TryParse(dossier.annee_construction, out int annee) ? annee : (int?)null,
                    surface_habitable_logement = double.TryParse(surface, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out double s) ? s : (double?)null },
                sortie = new logementSortie {
                    ep_conso = new logementSortieEp_conso { classe_bilan_dpe = dossier.classe_consommation_energie },
                    emission_ges = new logementSortieEmission_ges { classe_emission_ges = dossier.classe_estimation_ges } } } };
        object objet = dpe;
        Mdl_Classes_Analyse.ValiderSpecified_Class_fn(ref objet, typeof(dpe), true);
        var texte = new StringWriter();
        new XmlSerializer(typeof(dpe)).Serialize(texte, dpe);
        return texte.ToString();
    }
}
