using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using System.Collections.Generic;
using Torlavo.Odm;
using Torlavo.Virtualisation;
using Xunit;
using Timer = System.Windows.Forms.Timer;

namespace Torlavo.Tests.Part032
{
    /// <summary>
    /// Part 032, PelneLix: the mission order of a dossier (Torlavo.Odm), its operators and its invoicing.
    /// </summary>
    public class Part032PelneLixTests
    {
        /// <summary>Acts once on the first open form of type T that fits, from a timer, while a modal dialog runs.</summary>
        static void Pendant<T>(Action<T> agir, Func<T, bool> choisir = null) where T : Form
        {
            var minuteur = new Timer { Interval = 200 };
            minuteur.Tick += (o, e) =>
            {
                var boite = Application.OpenForms.OfType<T>().FirstOrDefault(choisir ?? (f => true));
                if (boite == null) return;
                minuteur.Stop();
                agir(boite);
            };
            minuteur.Start();
        }

        static Control Ctl(Form f, string nom) => f.Controls.Find(nom, true).Single();
        static DataGridView Grille(Form f, string nom) => (DataGridView)Ctl(f, nom);
        static double Nombre(Form f, string nom) => double.Parse(Ctl(f, nom).Text.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);

        static Frm_Ordre_de_Mission Ouvrir(string onglet, string dossier = "D42")
        {
            var odm = new Frm_Ordre_de_Mission { id_dossier_a_ouvrir = dossier };
            odm.Show();
            var onglets = (TabControl)Ctl(odm, "VTabControl_Principale");
            onglets.SelectedTab = (TabPage)Ctl(odm, onglet);
            return odm;
        }

        /// <summary>Adds an invoice line: unit price excluding tax, VAT rate, quantity.</summary>
        static void Ligne(Form odm, string pu, string tva, string quantite)
        {
            ((Button)Ctl(odm, "Btn_composant_ajouter")).PerformClick();
            var ligne = Grille(odm, "DTGV_Facturation").Rows.Cast<DataGridViewRow>().Last();
            ligne.Cells["DTGV_Facturation_PrixUnitaireHT"].Value = pu;
            ligne.Cells["DTGV_Facturation_TauxTVA"].Value = tva;
            ligne.Cells["DTGV_Facturation_Quantité"].Value = quantite;
        }

        /// <summary>Gives the discount dialog the price after discount, or cancels it.</summary>
        static void Remise(Form odm, string prix)
        {
            Pendant<Form>(boite =>
            {
                boite.Controls.OfType<ComboBox>().Single().Text = prix ?? "";
                ((Button)boite.Controls[prix == null ? 3 : 2]).PerformClick();
            }, f => f.Controls.OfType<ComboBox>().Any());
            ((Button)Ctl(odm, "Btn_composant_crer_remise")).PerformClick();
        }

        // As a user starts it: PelneLix with a dossier opens its mission order and stays up.
        [Fact]
        public void PelneLix_starts_and_opens_the_mission_order_of_a_dossier()
        {
            string exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Torlavo032.exe");
            var programme = Process.Start(new ProcessStartInfo("mono", $"\"{exe}\" D42") { UseShellExecute = false });
            try
            {
                string fenetres = "";
                for (int i = 0; i < 40 && !fenetres.Contains("\"Ordre de mission\""); i++)
                {
                    Thread.Sleep(500);
                    var x = Process.Start(new ProcessStartInfo("xwininfo", "-root -tree") { UseShellExecute = false, RedirectStandardOutput = true });
                    fenetres = x.StandardOutput.ReadToEnd();
                    x.WaitForExit();
                }
                Assert.Contains("\"Ordre de mission\"", fenetres);
                Assert.False(programme.HasExited);
            }
            finally
            {
                if (!programme.HasExited) programme.Kill();
            }
        }

        [Fact]
        public void The_dossier_is_shared_between_its_operators()
        {
            var odm = Ouvrir("TabPlanification");
            Assert.Equal("D42", Ctl(odm, "Txt_num_dossier").Text);
            var operateur = (ComboBox)Ctl(odm, "Cmb_nom_operateur");
            Assert.Contains("EXEMPLE DIAG GESTION", operateur.Items.Cast<string>());
            string total = null;
            Pendant<Frm_Gestion_Operateurs>(f =>
            {
                ((Button)Ctl(f, "Btn_ToutAjouter")).PerformClick();
                total = Ctl(f, "Lbl_total_pourcenatge").Text;
                f.Close();
            });
            ((Button)Ctl(odm, "Btn_Multi_operateurs")).PerformClick();
            Assert.Equal("100 %", total);
            Assert.Equal("EXEMPLE DIAG GESTION (100 %)", operateur.Text);

            // Closed with no share given, the dossier keeps its operator; a share under 100 % shows in red.
            System.Drawing.Color couleur = default;
            Pendant<Frm_Gestion_Operateurs>(f =>
            {
                Grille(f, "DTGV_Operateurs_Bdd").Rows[0].Cells[2].Value = "60";
                couleur = Ctl(f, "Lbl_total_pourcenatge").ForeColor;
                Grille(f, "DTGV_Operateurs_Bdd").Rows[0].Cells[2].Value = "0";
                f.Close();
            });
            ((Button)Ctl(odm, "Btn_Multi_operateurs")).PerformClick();
            Assert.Equal(System.Drawing.Color.Red, couleur);
            Assert.Equal("EXEMPLE DIAG GESTION (100 %)", operateur.Text);
            odm.Close();
        }

        [Fact]
        public void Invoice_lines_discount_and_payments_make_the_totals()
        {
            var odm = Ouvrir("TabFacturation");
            Ligne(odm, "150", "20", "2");
            Ligne(odm, "100", "10", "1");
            var lignes = Grille(odm, "DTGV_Facturation");
            Assert.Equal(new object[] { 1L, 2L }, lignes.Rows.Cast<DataGridViewRow>().Select(r => r.Cells[0].Value));
            Assert.Equal(400, Nombre(odm, "Txt_CA_HT"));
            Assert.Equal(70, Nombre(odm, "Txt_CA_TVA"));
            Assert.Equal(470, Nombre(odm, "Txt_CA_TTC"));

            // 120 excluding tax after discount on a unit price of 150: 20 % off the first line.
            lignes.CurrentCell = lignes.Rows[0].Cells[1];
            Remise(odm, "120,00");
            Assert.Equal(30, Mdl_Variables_ODM._montant_remise);
            Assert.Equal(20, (double)lignes.Rows[0].Cells["DTGV_Facturation_Remise"].Value, 6);
            Assert.Equal(288, double.Parse(((string)lignes.Rows[0].Cells["DTGV_Facturation_TotalTTC"].Value).Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture));
            Assert.Equal(340, Nombre(odm, "Txt_CA_HT"));
            Assert.Equal(398, Nombre(odm, "Txt_CA_TTC"));

            ((Button)Ctl(odm, "Btn_paiement_ajouter")).PerformClick();
            Grille(odm, "DTGV_Paiement").Rows[0].Cells["DTGV_Paiement_Quantitepayee"].Value = "100";
            Assert.Equal(100, Nombre(odm, "Txt_CA_paye"));
            Assert.Equal(298, Nombre(odm, "Txt_restant_a_payer"));

            lignes.CurrentCell = lignes.Rows[1].Cells[1];
            ((Button)Ctl(odm, "Btn_composant_effacer")).PerformClick();
            Assert.Equal(288, Nombre(odm, "Txt_CA_TTC"));
            Assert.Equal(188, Nombre(odm, "Txt_restant_a_payer"));
            odm.Close();
        }

        // A cancelled discount, or one on a line without a unit price, changes nothing.
        [Fact]
        public void A_discount_needs_a_price_and_an_answer()
        {
            var odm = Ouvrir("TabFacturation");
            Ligne(odm, "", "20", "1");
            var lignes = Grille(odm, "DTGV_Facturation");
            lignes.CurrentCell = lignes.Rows[0].Cells[1];
            Mdl_Variables_ODM._montant_remise = 0;
            ((Button)Ctl(odm, "Btn_composant_crer_remise")).PerformClick();
            lignes.Rows[0].Cells["DTGV_Facturation_PrixUnitaireHT"].Value = "80";
            Remise(odm, null);
            Assert.Equal(0, Mdl_Variables_ODM._montant_remise);
            Assert.Equal(96, Nombre(odm, "Txt_CA_TTC"));
            odm.Close();
        }

        // A saved dossier opens with its client, operator, lines and payments; what is changed is saved back into it.
        [Fact]
        public void The_mission_order_shows_the_saved_dossier_and_saves_its_changes_into_it()
        {
            var programme = Torlavo.Fonction_Communes.Mdp_Environnement_Logiciel.Ref_Variables_programme;
            string clients = Path.Combine(Path.GetTempPath(), "t032_" + Guid.NewGuid().ToString("N"));
            programme.Repertoire_base_Clients = clients;
            try
            {
                var dossier = new C__Dossier
                {
                    Admin = new C_Donnees_Dossier { No_dossier = 77, Commanditaire_Tutelle = "Agence Sud", Proprietaire_Nom = "Durand", Rep_Absolu_dossier_client = Path.Combine(clients, "D77") + Path.DirectorySeparatorChar },
                    LignesFacture = new List<C_Donnees_Facture_Prestations> { new C_Donnees_Facture_Prestations { No = 1, Nomproduit = "DPE", PrixUnitaire = 100, TauxTVA = 20, Quantité = 1 } },
                    LignesPaiement = new List<C_Donnees_Facture_Paiements> { new C_Donnees_Facture_Paiements { No = 1, Quantite_payee = 50 } },
                };
                C_Sauvegarde_Base_Centrale.Sauvegarder_Partie_Admin_dans_Dossier_Terrain_direct(clients, "D77", "Base_DB_General", dossier, true, true);
                Mdl_000_Virtualiser_Dossier_Client.VDossier_Client = new C__Dossier_Client { Generalbien = new C_General_Bien { Gen_Nom_operateur = "EXEMPLE DIAG GESTION" } };
                Mdl_000_Virtualiser_Dossier_Client.Sauvegarder_VDossier_Client_General_Bien(dossier.Admin.Rep_Absolu_dossier_client, "Base_DB_General.accdb");

                var odm = Ouvrir("TabFacturation", "D77");
                Assert.Equal(new[] { "Agence Sud", "Durand", "EXEMPLE DIAG GESTION" }, new[] { "Txt_DO_Societe", "Txt_Prop_Contact", "Cmb_nom_operateur" }.Select(n => Ctl(odm, n).Text));
                Assert.Equal(120, Nombre(odm, "Txt_CA_TTC"));
                Assert.Equal(70, Nombre(odm, "Txt_restant_a_payer"));
                Ctl(odm, "Txt_Prop_Contact").Text = "Martin";
                Ligne(odm, "50", "10", "2");
                ((Button)Ctl(odm, "Btn_enregistrer")).PerformClick();
                odm.Close();
                Assert.True(Mdl_Chargement_Sauvegarde.modifications_faites_sur_dossier);

                odm = Ouvrir("TabFacturation", "D77");
                Assert.Equal("Martin", Ctl(odm, "Txt_Prop_Contact").Text);
                Assert.Equal("Agence Sud", Ctl(odm, "Txt_DO_Societe").Text);
                Assert.Equal("EXEMPLE DIAG GESTION", Ctl(odm, "Cmb_nom_operateur").Text);
                Assert.Equal(2, Grille(odm, "DTGV_Facturation").Rows.Count);
                Assert.Equal(230, Nombre(odm, "Txt_CA_TTC"));
                Assert.Equal(180, Nombre(odm, "Txt_restant_a_payer"));
                Assert.False(Mdl_Chargement_Sauvegarde.modifications_faites_sur_dossier);
                odm.Close();

                // A new dossier opens empty; it gets a folder only when a save may make one.
                odm = Ouvrir("TabClient", "D78");
                Assert.Equal("", Ctl(odm, "Txt_Prop_Contact").Text);
                Assert.Equal(0, Grille(odm, "DTGV_Facturation").Rows.Count);
                Mdl_Chargement_Sauvegarde.ODM_Sauvegarder_les_donnees(false, false);
                Assert.False(Directory.Exists(Path.Combine(clients, "D78")));
                ((Button)Ctl(odm, "Btn_enregistrer")).PerformClick();
                Assert.True(File.Exists(Path.Combine(clients, "D78", "DONNEES_ADMINISTRATIVES.XML")));
                odm.Close();
            }
            finally
            {
                programme.Repertoire_base_Clients = null;
            }
        }

        // The unlock code form keeps its licence check: no code passes it, well formed or not.
        [Fact]
        public void The_unlock_code_is_refused()
        {
            var refus = System.Drawing.Color.FromArgb(255, 201, 202);
            foreach (string code in new[] { "", "ABC1234", "ABC1234X5678901", "ABC1234D5678901" })
            {
                var f = new Frm_Remise();
                f.Show();
                var saisie = f.Controls.OfType<TextBox>().Single();
                saisie.Text = code;
                f.Controls.OfType<Button>().Single().PerformClick();
                Assert.True(f.Visible);
                Assert.Equal(refus, saisie.BackColor);
                f.Close();
            }
        }
    }
}
