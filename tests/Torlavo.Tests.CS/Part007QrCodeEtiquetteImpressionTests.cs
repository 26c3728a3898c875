using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using QRCoder;
using Torlavo.Fonction_Communes;
using Torlavo.lib.Impression;
using Torlavo.mDPEImp;
using Torlavo.Virtualisation;
using Xunit;
using ZXing;

namespace Torlavo.Tests.Impression007
{
    // Part 007: QR codes and the DPE label.
    public class Part007QrCodeEtiquetteDpeTests
    {
        [Fact]
        public void Qr_code_is_made_from_a_text()
        {
            const string texte = "https://observatoire-dpe.example/2394E0123456X";
            Bitmap image = new GenerateQRCode().RenderQrCode(texte);
            Assert.Equal(texte, new BarcodeReader().Decode(image).Text);
        }

        // 150 kWh and 20 kg make a C: the values are written in the row of class C (the third).
        [Fact]
        public void Dpe_label_is_drawn_from_its_two_values()
        {
            var image = (Bitmap)C_Etiquette_DPE_2020.Afficher_etiquette_Enerige_Climat_Simple_Resume(
                C_DPE_Habitation_Valeur.Maison_Individuelle, "H1a", 100, 80, 150, 20, false, true, false);
            Assert.True(Encre(image, 60, 80) > 50);
            Assert.Equal(0, Encre(image, 0, 55) + Encre(image, 90, image.Height));
        }

        // The final PDF step: an image alone on a page of its size.
        [Fact]
        public void Image_is_written_to_a_one_page_pdf()
        {
            string png = System.IO.Path.GetTempFileName() + ".png", pdf = png + ".pdf";
            new Bitmap(300, 120).Save(png, System.Drawing.Imaging.ImageFormat.Png);
            new Torlavo.PDF.Pdf_Traitement().ConvertImageToPDF(png, pdf);
            var lu = new iTextSharp.text.pdf.PdfReader(pdf);
            Assert.Equal(1, lu.NumberOfPages);
            Assert.Equal(300f, lu.GetPageSize(1).Width);
        }

        // The worse of the two classes is the label's, a bound belongs to its class, and above 800 m
        // only the zones H1b, H1c and H2d widen E and F.
        [Theory]
        [InlineData("H1a", 0, 70, 6, "A", false, "")]
        [InlineData("H1a", 0, 100, 40, "D", true, "")]
        [InlineData("H1a", 0, 421, 5, "G", false, "")]
        [InlineData("H1b", 900, 380, 75, "E", false, "altitude")]
        [InlineData("H1a", 900, 380, 75, "F", false, "")]
        [InlineData("H2d", 900, 501, 20, "G", false, "altitude")]
        public void Label_class_rules(string zone, int altitude, double energie, double co2, string classe, bool declasse_GES, string justificatif)
        {
            string justif = "";
            var d = C_Etiquette_DPE_2020.Etiquettes_Details_2024(zone, altitude, 80, energie, co2, ref justif);
            Assert.Equal(classe, d.Classe_Etiquette_Energie_Climat);
            Assert.Equal(declasse_GES, d.Declassement_GES);
            Assert.Contains(justificatif, justif);
        }

        static int Encre(Bitmap image, int y0, int y1)
        {
            int n = 0;
            for (int y = y0; y < y1; y++)
                for (int x = 0; x < image.Width; x++)
                    if (image.GetPixel(x, y).GetBrightness() < 0.5f) n++;
            return n;
        }
    }

    /// <summary>
    /// Part 007's printing program: its window lists the report models of the models' folder (its office
    /// and field sub-folders), and the ticked office models are printed for the dossier loaded, into its
    /// folder, as their Word file and a PDF (Word stand-in, converted by LibreOffice).
    /// </summary>
    public class Part007ImpressionTests : IDisposable
    {
        readonly string racine = Path.Combine(Path.GetTempPath(), "impression_" + Guid.NewGuid().ToString("N"));

        public Part007ImpressionTests()
        {
            var programme = Mdp_Environnement_Logiciel.Ref_Variables_programme;
            programme.Repertoire_Programme_Diag = racine;
            programme.Repertoire_base_Clients = Path.Combine(racine, "Clients");
            programme.Dossier_Client_Sous_Repertoire = null;
            Modele("Administratif", "Ordre de mission.rtf", "Ordre de mission du dossier");
            Modele("Administratif", "Attestation.rtf", "Attestation du dossier");
            Modele("Administratif", "notes.txt", "pas un modèle");
            Modele("Terrain", "DPE.rtf", "Rapport DPE");
            Mdl_Variables_Impression.Erreur_impression_ou_anulation = false;
            Mdl_Variables._CtrlMessagesImpression = null;
        }

        public void Dispose()
        {
            Mdl_Variables._CtrlMessagesImpression?.FindForm()?.Dispose();
            Mdl_Variables._Frm_Impression?.Dispose();
            Mdl_Variables._Frm_Impression = null;
            Directory.Delete(racine, true);
        }

        void Modele(string partie, string nom, string texte)
        {
            Directory.CreateDirectory(Path.Combine(racine, "Modeles", partie));
            File.WriteAllText(Path.Combine(racine, "Modeles", partie, nom), @"{\rtf1\ansi " + texte + @"\par}");
        }

        static string[] Noms(DataGridView grille) => grille.Rows.Cast<DataGridViewRow>().Select(l => (string)l.Cells[2].Value).ToArray();

        static string Texte_pdf(string pdf)
        {
            using (var document = UglyToad.PdfPig.PdfDocument.Open(pdf)) return document.GetPage(1).Text;
        }

        // As the program starts (Main with the dossier's number): its window, with the models of each part.
        [Fact]
        public void The_program_starts_with_its_window_and_the_report_models()
        {
            var programme = new Thread(() => Mdl_Main_Impression.Main(new[] { "42" }));
            programme.SetApartmentState(ApartmentState.STA);
            programme.Start();
            // Waits for the window's Load to have filled the lists (_formLoaded): under Mono the window is visible before that.
            var chargee = typeof(Frm_Impression).GetField("_formLoaded", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            for (int i = 0; i < 300 && !(Mdl_Variables._Frm_Impression?.IsHandleCreated == true && (bool)chargee.GetValue(Mdl_Variables._Frm_Impression)); i++) Thread.Sleep(100);
            Frm_Impression fenetre = Mdl_Variables._Frm_Impression;
            string[] admin = null, terrain = null;
            fenetre.Invoke(new Action(() => { admin = Noms(fenetre.DTGV_Modeles_Admin); terrain = Noms(fenetre.DTGV_Modeles_Terrain); }));
            Assert.Equal(new[] { "Attestation", "Ordre de mission" }, admin);
            Assert.Equal(new[] { "DPE" }, terrain);
            Assert.Equal("42", Mdp_Environnement_Logiciel.Ref_Variables_programme.Dossier_Client_Sous_Repertoire);
            fenetre.Invoke(new Action(fenetre.Close));
            Assert.True(programme.Join(30000));
        }

        Frm_Impression Fenetre()
        {
            var fenetre = Mdl_Variables._Frm_Impression = new Frm_Impression();
            fenetre.Show();
            Application.DoEvents();
            return fenetre;
        }

        static void Cocher(Frm_Impression fenetre, string nom) =>
            fenetre.DTGV_Modeles_Admin.Rows.Cast<DataGridViewRow>().First(l => (string)l.Cells[2].Value == nom).Cells[0].Value = true;

        // Until the progress control has produced every document.
        static void Attendre_la_fin()
        {
            CtrlMessagesImpression ctrl = Mdl_Variables._CtrlMessagesImpression;
            for (int i = 0; i < 1200 && ctrl.VCircularProgressBar1.Value != 100; i++) { Application.DoEvents(); Thread.Sleep(50); }
        }

        // The ticked office model is printed for dossier 42: its Word file and its PDF in the dossier's folder.
        [Fact]
        public void A_report_of_the_dossier_is_printed_to_pdf()
        {
            Mdl_Main_Impression.Chargement_du_dossier_administratif(42);
            Frm_Impression fenetre = Fenetre();
            Cocher(fenetre, "Ordre de mission");
            fenetre.BtnGenrapportsAdmin.PerformClick();
            string pdf = Path.Combine(racine, "Clients", "42", "Ordre de mission.pdf");
            Attendre_la_fin();
            Assert.Contains("Ordre de mission du dossier", Texte_pdf(pdf));
            Assert.True(File.Exists(Path.ChangeExtension(pdf, ".rtf")));
            Assert.False(File.Exists(Path.Combine(racine, "Clients", "42", "Attestation.pdf")));
            Assert.False(Mdl_Variables_Impression.Erreur_impression_ou_anulation);
        }

        // The dossier's data, saved in its folder, is loaded for its reports.
        [Fact]
        public void The_dossier_data_is_loaded_for_its_reports()
        {
            var admin = new C__Dossier { Admin = new C_Donnees_Dossier { No_dossier = 42, Proprietaire_Nom = "Durand" } };
            C_Sauvegarde_Base_Centrale.Sauvegarder_Partie_Admin_dans_Dossier_Terrain_direct(Path.Combine(racine, "Clients"), "42", "Base_DB_General", admin, false, true);
            Mdl_000_Virtualiser_Dossier_Client.VDossier_Administratif.Admin = new C_Donnees_Dossier();
            Mdl_Main_Impression.Chargement_du_dossier_administratif(42);
            Assert.Equal("Durand", Mdl_000_Virtualiser_Dossier_Client.VDossier_Administratif.Admin.Proprietaire_Nom);
        }

        // A model gone from the folder is an error of its own: the next document is printed all the same.
        [Fact]
        public void A_missing_model_is_an_error_and_the_next_document_is_printed()
        {
            Mdl_Main_Impression.Chargement_du_dossier_administratif(7);
            Frm_Impression fenetre = Fenetre();
            Cocher(fenetre, "Attestation");
            Cocher(fenetre, "Ordre de mission");
            File.Delete(Path.Combine(racine, "Modeles", "Administratif", "Attestation.rtf"));
            fenetre.BtnGenrapportsAdmin.PerformClick();
            string dossier = Path.Combine(racine, "Clients", "7");
            Attendre_la_fin();
            Assert.True(File.Exists(Path.Combine(dossier, "Ordre de mission.pdf")));
            Assert.False(File.Exists(Path.Combine(dossier, "Attestation.pdf")));
            Assert.True(Mdl_Variables_Impression.Erreur_impression_ou_anulation);
        }

        // Without a dossier loaded nothing is printed.
        [Fact]
        public void Nothing_is_printed_without_a_dossier()
        {
            Frm_Impression fenetre = Fenetre();
            Cocher(fenetre, "Ordre de mission");
            fenetre.BtnGenrapportsAdmin.PerformClick();
            Assert.Null(Mdl_Variables._CtrlMessagesImpression);
            Assert.False(Directory.Exists(Path.Combine(racine, "Clients")));
        }

        // A click ticks a model; with several rows selected, a click on one of them gives them all its new tick.
        [Fact]
        public void A_click_ticks_the_model_or_every_selected_one()
        {
            Frm_Impression fenetre = Fenetre();
            DataGridView grille = fenetre.DTGV_Modeles_Admin;
            var clic = typeof(Frm_Impression).GetMethod("DTGV_Modeles_Admin_CellClick", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            grille.ClearSelection();
            clic.Invoke(fenetre, new object[] { grille, new DataGridViewCellEventArgs(2, 0) });
            Assert.Equal(new object[] { true, false }, grille.Rows.Cast<DataGridViewRow>().Select(l => l.Cells[0].Value).ToArray());
            grille.Rows[0].Selected = grille.Rows[1].Selected = true;
            clic.Invoke(fenetre, new object[] { grille, new DataGridViewCellEventArgs(2, 1) });
            Assert.Equal(new object[] { true, true }, grille.Rows.Cast<DataGridViewRow>().Select(l => l.Cells[0].Value).ToArray());
        }
    }
}
