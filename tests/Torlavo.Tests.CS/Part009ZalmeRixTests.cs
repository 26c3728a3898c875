using System;
using System.Diagnostics;
using System.IO;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.Param;
using Torlavo.Virtualisation;
using Xunit;
using ZalmeRix;

namespace Torlavo.Tests.Part009
{
    /// <summary>
    /// Part 009: ZalmeRix (TORLAVO Synchro): its start, its lock, the synchronisation of dossiers against the
    /// cloud stand-in stubs/CloudServer/server.py (started on a free port over a fresh folder), and the
    /// settings form of a trade bracket.
    /// </summary>
    public class Part009ZalmeRixTests : IDisposable
    {
        readonly string racine = Path.Combine(Path.GetTempPath(), "zalmerix_" + Guid.NewGuid().ToString("N"));
        readonly string clients, cloud;
        Process serveur;

        public Part009ZalmeRixTests()
        {
            clients = Path.Combine(racine, "Clients");
            cloud = Path.Combine(racine, "cloud", "dossiers");
            Directory.CreateDirectory(clients);
            Directory.CreateDirectory(cloud);
            Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_base_Clients = clients;
        }

        public void Dispose()
        {
            TORLAVO_Synchro.Formulaire?.Dispose();
            TORLAVO_Synchro.Formulaire = null;
            if (serveur != null) serveur.Kill();
            Directory.Delete(racine, true);
        }

        string Demarrer_serveur()
        {
            string depot = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(depot, "Torlavo.sln"))) depot = Path.GetDirectoryName(depot);
            serveur = Process.Start(new ProcessStartInfo("python3", $"\"{Path.Combine(depot, "stubs", "CloudServer", "server.py")}\" --root \"{Path.GetDirectoryName(cloud)}\" --port 0")
                { UseShellExecute = false, RedirectStandardOutput = true });
            return "http://127.0.0.1:" + serveur.StandardOutput.ReadLine() + "/";
        }

        void Dossier_local(string num, string fichier, DateTime date)
        {
            Directory.CreateDirectory(Path.Combine(clients, num));
            File.WriteAllText(Path.Combine(clients, num, fichier), num);
            File.SetLastWriteTimeUtc(Path.Combine(clients, num, fichier), date);
        }

        void Dossier_cloud(string num, DateTime date)
        {
            string d = date.ToString("yyyy-MM-ddTHH:mm:ssZ");
            File.WriteAllText(Path.Combine(cloud, num + ".json"), $"{{\"num_dossier\": \"{num}\", \"date_modification\": \"{d}\", \"etat\": \"Diag en cours\"}}");
            File.WriteAllText(Path.Combine(cloud, num + ".fichiers.json"),
                $"[{{\"nom\": \"rapport/{num}.txt\", \"date\": \"{d}\", \"contenu\": \"{Convert.ToBase64String(Encoding.UTF8.GetBytes("cloud " + num))}\"}}]");
        }

        static string Cellule(DataGridView grille, string num, int colonne)
        {
            foreach (DataGridViewRow ligne in grille.Rows)
                if ((string)ligne.Cells[3].Value == num) return (string)ligne.Cells[colonne].Value;
            return null;
        }

        // As the program starts: Main (identity, language, data folder, settings, lock) then Main_tr, which runs
        // the synchro window with its tray icon; the tray's Quitter ends it.
        [Fact]
        public void TheProgramStartsWithItsWindowAndTrayIcon()
        {
            var programme = new Thread(() => Mdl_Main.Main(new string[0]));
            programme.SetApartmentState(ApartmentState.STA);
            programme.Start();
            for (int i = 0; i < 300 && !(TORLAVO_Synchro.Formulaire?._formLoaded ?? false); i++) Thread.Sleep(100);
            Frm_TORLAVO_Synchro fenetre = TORLAVO_Synchro.Formulaire;
            bool visible = false, icone = false;
            fenetre.Invoke(new Action(() =>
            {
                visible = fenetre.Visible;
                icone = fenetre.NotifyIcon_TORLAVOCloud.Visible && fenetre.NotifyIcon_TORLAVOCloud.Icon != null;
            }));
            Assert.True(visible);
            Assert.True(icone);
            fenetre.Invoke(new Action(() => fenetre.ContextMenuQuitter.PerformClick()));
            Assert.True(programme.Join(30000));
        }

        [Fact]
        public void ASecondCopyIsRefusedTheLock()
        {
            string verrou = Path.Combine(racine, "ZalmeRix.lock");
            FileStream premier = null, second = null;
            Assert.True(Mdl_Lock_Logiciel.Mettre_un_lock_sur_Logiciel(verrou, ref premier, "", ""));
            Assert.False(Mdl_Lock_Logiciel.Mettre_un_lock_sur_Logiciel(verrou, ref second, "", ""));
            Assert.Null(second);
            Mdl_Lock_Logiciel.Liberer_le_lock_sur_Logiciel(verrou, ref premier);
            Assert.True(Mdl_Lock_Logiciel.Mettre_un_lock_sur_Logiciel(verrou, ref second, "", ""));
            Mdl_Lock_Logiciel.Liberer_le_lock_sur_Logiciel(verrou, ref second);
        }

        // The window's button runs the synchronisation: dossiers new or changed here are sent, one of the cloud
        // missing here is brought with its dates, one the same on both sides is left; the grids list it all.
        [Fact]
        public void TheSynchronisationSendsAndBringsDossiersAndListsThem()
        {
            var ancien = new DateTime(2026, 1, 2, 3, 4, 5, DateTimeKind.Utc);
            Dossier_local("D1", "a.txt", ancien);
            Dossier_local("D2", "b.txt", ancien.AddDays(1));
            Dossier_cloud("D2", ancien);
            Dossier_cloud("D3", ancien);
            Dossier_local("D4", "c.txt", ancien);
            Dossier_cloud("D4", ancien);
            Environment.SetEnvironmentVariable("TORLAVO_CLOUD_URL", Demarrer_serveur());
            var fenetre = TORLAVO_Synchro.Formulaire = new Frm_TORLAVO_Synchro(new string[0]);
            fenetre.Show();
            fenetre.Btn_Lancer_synchro_dossier.PerformClick();
            while (fenetre.latache.IsAlive) Application.DoEvents();

            Assert.Equal(2, fenetre.DTGV_Dossiers.Rows.Count);
            Assert.Equal("Envoyé", Cellule(fenetre.DTGV_Dossiers, "D1", 1));
            Assert.Equal("Envoyé", Cellule(fenetre.DTGV_Dossiers, "D2", 1));
            Assert.Equal(1, fenetre.DTGV_Dossiers_Export.Rows.Count);
            Assert.Equal("Reçu", Cellule(fenetre.DTGV_Dossiers_Export, "D3", 1));
            Assert.StartsWith("3 dossier(s) vu(s) : 3 traité(s)", fenetre.Lbl_Etat_Stats.Text);
            Assert.Contains("\"2026-01-03T03:04:05Z\"", File.ReadAllText(Path.Combine(cloud, "D2.json")));
            Assert.True(File.Exists(Path.Combine(cloud, "D1.fichiers.json")));
            string recu = Path.Combine(clients, "D3", "rapport", "D3.txt");
            Assert.Equal("cloud D3", File.ReadAllText(recu));
            Assert.Equal(ancien, File.GetLastWriteTimeUtc(recu));

            // A second run finds both sides alike.
            fenetre.Btn_Lancer_synchro_dossier.PerformClick();
            while (fenetre.latache.IsAlive) Application.DoEvents();
            Assert.Equal(0, fenetre.DTGV_Dossiers.Rows.Count + fenetre.DTGV_Dossiers_Export.Rows.Count);
        }

        // What is sent and brought follows the options; without a configured or reachable cloud nothing moves.
        [Fact]
        public void TheSynchronisationRulesAndItsErrors()
        {
            var fenetre = TORLAVO_Synchro.Formulaire = new Frm_TORLAVO_Synchro(new string[0]);
            var ancien = new DateTime(2026, 1, 2, 3, 4, 5, DateTimeKind.Utc);
            Dossier_local("D5", "e.txt", ancien);

            TORLAVO_Synchro.Adresse_Cloud = "";
            TORLAVO_Synchro.Lancer_Synchronisation_Dossiers_tr_Verif_ALL_dossier(true, true, true, false, true, true, 0);
            Assert.StartsWith("La configuration de TORLAVO Cloud est requise", fenetre.Lbl_Etat_transferts.Text);

            TORLAVO_Synchro.Adresse_Cloud = "http://127.0.0.1:9/";
            TORLAVO_Synchro.Lancer_Synchronisation_Dossiers_tr_Verif_ALL_dossier(true, true, true, false, true, true, 0);
            Assert.StartsWith("Erreur de récupération des données", fenetre.Lbl_Etat_transferts.Text);

            // Sending off; a newer copy of D5 in the cloud is not brought over the local one unless asked;
            // a dossier of the cloud older than the days given is not brought.
            TORLAVO_Synchro.Adresse_Cloud = Demarrer_serveur();
            Dossier_cloud("D5", ancien.AddDays(1));
            Dossier_cloud("D6", DateTime.UtcNow.AddDays(-40));
            Dossier_cloud("D7", DateTime.UtcNow.AddDays(-2));
            TORLAVO_Synchro.Lancer_Synchronisation_Dossiers_tr_Verif_ALL_dossier(true, false, true, false, false, true, 30);
            Assert.Equal(0, fenetre.DTGV_Dossiers.Rows.Count);
            Assert.Equal(1, fenetre.DTGV_Dossiers_Export.Rows.Count);
            Assert.Equal("Reçu", Cellule(fenetre.DTGV_Dossiers_Export, "D7", 1));
            TORLAVO_Synchro.Lancer_Synchronisation_Dossiers_tr_Verif_ALL_dossier(true, false, true, false, true, true, 30);
            Assert.Equal("Reçu", Cellule(fenetre.DTGV_Dossiers_Export, "D5", 1));
            Assert.Equal("cloud D5", File.ReadAllText(Path.Combine(clients, "D5", "rapport", "D5.txt")));
        }

        // The settings form of a trade bracket saves the bounds entered into the bracket.
        [Fact]
        public void TheSettingsFormSavesTheBracket()
        {
            var tranche = new C_Donnees_Tranches_Metiers(1, 10m, 20m);
            var forme = new FrameParam_Modif_Tranche_Metier(tranche);
            forme.Show();
            Assert.Equal(20m, forme.NudMax.Value);
            forme.NudMin.Value = 12m;
            forme.NudMax.Value = 30m;
            forme.BtnEnregistrer.PerformClick();
            Assert.Equal(DialogResult.OK, forme.DialogResult);
            Assert.Equal(12m, tranche.Min);
            Assert.Equal(30m, tranche.Max);
        }

        // A minimum above the maximum is refused and nothing is saved; Annuler leaves the bracket as it was.
        [Fact]
        public void TheSettingsFormRefusesABracketUpsideDown()
        {
            var tranche = new C_Donnees_Tranches_Metiers(1, 10m, 20m);
            var forme = new FrameParam_Modif_Tranche_Metier(tranche);
            forme.Show();
            forme.NudMin.Value = 25m;
            forme.BtnEnregistrer.PerformClick();
            Assert.True(forme.Visible);
            Assert.Equal(10m, tranche.Min);
            forme.BtnAnnuler.PerformClick();
            Assert.Equal(DialogResult.Cancel, forme.DialogResult);
            Assert.Equal(10m, tranche.Min);
        }
    }
}
