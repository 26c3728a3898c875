using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using System.Xml.Serialization;
using Torlavo.mDPE_2020_ADEME;
using Xunit;

namespace Torlavo.Tests.Part016
{
    /// <summary>
    /// 016's mDPE_2020_ADEME: the DPE 2021 XML and its transmission (Ctrltransmission), against the
    /// observatory stand-in stubs/AdemeObservatoire/server.py started on a free port for each test.
    /// </summary>
    public class Part016AdemeTransmissionTests : IDisposable
    {
        private readonly Process serveur;
        private readonly string fichier = Path.Combine(Path.GetTempPath(), "dpe_" + Guid.NewGuid().ToString("N") + ".xml");

        public Part016AdemeTransmissionTests()
        {
            string depot = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(depot, "Torlavo.sln")))
                depot = Path.GetDirectoryName(depot);
            string script = Path.Combine(depot, "stubs", "AdemeObservatoire", "server.py");
            serveur = Process.Start(new ProcessStartInfo("python3", "\"" + script + "\"") { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true });
            Environment.SetEnvironmentVariable("ADEME_API_URL", "http://127.0.0.1:" + serveur.StandardOutput.ReadLine() + "/");
        }

        public void Dispose()
        {
            serveur.Kill();
            File.Delete(fichier);
        }

        // The caller's part, as examples/AdemeTransmission: a dossier's data into the schema classes.
        private static dpe Dpe(int? annee, string codePostal) => new dpe
        {
            administratif = new administratif
            {
                date_etablissement_dpe = DateTime.Today,
                diagnostiqueur = new administratifDiagnostiqueur { nom_diagnostiqueur = "DURANDEL", prenom_diagnostiqueur = "lucien", numero_certification_diagnostiqueur = "C0000" },
                geolocalisation = new administratifGeolocalisation { adresses = new administratifGeolocalisationAdresses { adresse_bien = new t_adresse { code_postal_brut = codePostal, nom_commune_brut = "Lyon" } } },
            },
            Item = new logement
            {
                caracteristique_generale = new logementCaracteristique_generale { annee_construction = annee, surface_habitable_logement = 48.5 },
                sortie = new logementSortie { ep_conso = new logementSortieEp_conso { classe_bilan_dpe = "E" }, emission_ges = new logementSortieEmission_ges { classe_emission_ges = "B" } },
            },
        };

        private string Xml(dpe dpe)
        {
            object objet = dpe;
            Mdl_Classes_Analyse.ValiderSpecified_Class_fn(ref objet, typeof(dpe), true);
            using (var ecrivain = new StreamWriter(fichier))
                new XmlSerializer(typeof(dpe)).Serialize(ecrivain, dpe);
            return fichier;
        }

        // As a window does: the frame over it holds the transmission, which runs until the frame is taken away.
        private static TransparenceCarillon Transmettre(string xml, string login = "operateur.dev@mail.example", string motDePasse = "secret")
        {
            var fenetre = new Form();
            var cadre = new TransparenceCarillon { cfenetreparent = fenetre, Dock = DockStyle.Fill };
            var transmission = new Ctrltransmission();
            cadre.Controls.Add(transmission);
            fenetre.Controls.Add(cadre);
            fenetre.Show();
            C_Comunication_Fram_Transfert_DPE parent = cadre;
            Assert.True(transmission.Initialiser(new C_Dossier_DPE_Resume(), ref parent, login, motDePasse, xml, "", false));
            DateTime limite = DateTime.Now.AddSeconds(30);
            while (cadre.UetatDesActions && DateTime.Now < limite)
            {
                Application.DoEvents();
                Thread.Sleep(20);
            }
            fenetre.Close();
            Assert.False(cadre.UetatDesActions);
            return cadre;
        }

        [Fact]
        public void A_DPE_is_sent_and_its_number_and_QR_code_come_back_on_the_frame()
        {
            TransparenceCarillon cadre = Transmettre(Xml(Dpe(1962, "69003")));
            Assert.Matches(@"^\d{2}69E\d{7}[A-Z]$", cadre.Txt_num_ademe_v2.Text);
            Assert.Equal("200", cadre.ADEME_Status);
            Assert.Contains(cadre.Txt_num_ademe_v2.Text, cadre.Label25.Text);
            Assert.EndsWith("/dpe/" + cadre.Txt_num_ademe_v2.Text, cadre.Lbl_DPE_QrCode.Text);
            Assert.Contains("<annee_construction>1962</annee_construction>", cadre.Txt_historique_ADEME_envoie_XML.Text);
        }

        [Fact]
        public void A_missing_or_wrong_field_gets_no_number_and_each_error_is_listed()
        {
            TransparenceCarillon cadre = Transmettre(Xml(Dpe(null, "6900")));
            Assert.Equal("", cadre.Txt_num_ademe_v2.Text);
            Assert.Equal("400", cadre.ADEME_Status);
            Assert.Contains("logement/caracteristique_generale/annee_construction : champ obligatoire absent", cadre.ADEME_Message);
            Assert.Contains("adresse_bien/code_postal_brut : code postal invalide : 6900", cadre.ADEME_Message);
            Assert.Contains("ERREUR sur récupération QRCODE Ademe.", cadre.Lbl_DPE_QrCode.Text);
        }

        [Fact]
        public void Values_are_written_only_when_given_down_to_array_items_and_the_choice_item()
        {
            dpe dpe = Dpe(1962, "69003");
            var adresse = dpe.administratif.geolocalisation.adresses.adresse_bien;
            adresse.ban_score = 0.9;
            var ventilation = new logementVentilationDonnee_entree { q4pa_conv_saisi = 1.7 };
            ((logement)dpe.Item).ventilation_collection = new[] { new logementVentilation { donnee_entree = ventilation } };
            object objet = dpe;

            Mdl_Classes_Analyse.ValiderSpecified_Class_fn(ref objet, typeof(dpe), false);
            Assert.True(adresse.ban_scoreSpecified);
            Assert.False(adresse.ban_xSpecified);
            Assert.False(((logement)dpe.Item).caracteristique_generale.annee_constructionSpecified);

            Mdl_Classes_Analyse.ValiderSpecified_Class_fn(ref objet, typeof(dpe), true);
            Assert.True(((logement)dpe.Item).caracteristique_generale.annee_constructionSpecified);
            Assert.False(((logement)dpe.Item).caracteristique_generale.nombre_appartementSpecified);
            Assert.True(ventilation.q4pa_conv_saisiSpecified);
        }

        [Fact]
        public void A_refused_login_or_an_unreachable_service_ends_the_transmission_with_its_message()
        {
            TransparenceCarillon refuse = Transmettre(Xml(Dpe(1962, "69003")), motDePasse: "");
            Assert.Equal("401", refuse.ADEME_Status);
            Assert.Equal("", refuse.Txt_num_ademe_v2.Text);

            Environment.SetEnvironmentVariable("ADEME_API_URL", "http://127.0.0.1:9/");
            TransparenceCarillon injoignable = Transmettre(fichier);
            Assert.Equal("Erreur", injoignable.ADEME_Status);
            Assert.NotEqual("", injoignable.ADEME_Message);
        }

        [Fact]
        public void The_QR_code_of_an_unknown_number_is_empty_and_its_message_says_so()
        {
            string message = "";
            Assert.Equal("", Ctrltransmission.RecupererDpeQrCode(false, "2169E9999999Z", "operateur.dev@mail.example", "secret", ref message));
            Assert.Equal("status : Erreur de récupération", message);
        }

        [Fact]
        public void The_QR_code_command_prints_the_QR_code_of_a_number_given_with_the_account_in_use()
        {
            string numero = Transmettre(Xml(Dpe(1962, "69003"))).Txt_num_ademe_v2.Text;
            Torlavo.Preferences.mdl_GestionMDP.Courant = new Torlavo.Preferences.mdl_GestionMDP.C_Information_Mdp { login = "operateur.dev@mail.example", password = "secret" };
            var sortie = new StringWriter();
            TextWriter avant = Console.Out;
            Console.SetOut(sortie);
            try { new C_Command_line_qr_code("", "", numero).Execute(); }
            finally { Console.SetOut(avant); }
            Assert.EndsWith("/dpe/" + numero, sortie.ToString().Trim());
        }
    }
}
