using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using ConstDeclarations;
using DPE;
using Torlavo.mDPE;
using Torlavo.Virtualisation;
using Xunit;

namespace Torlavo.Tests.DPE031
{
    public class Part031DpeTests
    {
        // One heating installation of use code `code`, assembled by C_Calcul_DPE_DLL_Gouv from the
        // building's components.
        static batiment Building(string code = "01")
        {
            C3rd_pot_trackbar._w_nbInstallationsGroupeCompComplementChauffageGouv = 1;
            C3rd_pot_trackbar._w_nbInstallationsGroupeCompECSGouv = 0;
            R3rd_ComposantsConsti.Liste_Clef_DPE_Chauffage_Complementaire_Groupe_Installations = new List<string> { "CH1" };
            R3rd_ComposantsConsti.Composants = new List<C_Z_Dossier_DPE_Composants> {
                new C_Z_Dossier_DPE_Composants { Clef = "CH0", chauffage_ecs_u = "04" },
                new C_Z_Dossier_DPE_Composants { Clef = "CH1", chauffage_ecs_u = code, Elements = "Chauffage" } };
            var calcul = new C_Calcul_DPE();
            calcul.InfoGenerales.shon_surface_ponderee = 100;
            calcul.InfoGenerales.shob = 120;
            return C_Calcul_DPE_DLL_Gouv.Calcul_DPE_DLL_Gouv(ref calcul);
        }

        [Fact]
        public void The_building_assembled_by_the_DPE_screens_gives_its_consumption_through_005()
        {
            batiment b = Building();
            installation i = b.installation_collection[0];
            Assert.Equal(100, b.enveloppe.shon);
            Assert.Equal(0.94, i.Re);
            // What C_Calcul_DPE_DLL_Gouv leaves to 005's defaults: the climate, the losses and the kind
            // of installation (a 100 m² house, GV 180 W/K, in slot 76, as in DpeCalculTests).
            b.departement = 76; b.SH = 100;
            var e = b.enveloppe;
            e.hsp = 2.5; e.dp_mur = 50; e.dp_plafond = 30; e.dp_plancher = 20; e.dp_baies = 25;
            e.dp_portes = 5; e.dp_PT = 10; e.DR = 40; e.Sse = 10; e.inertie = 1;
            i.id = installation.id_installation.installation_1; i.Sh_chauffee = 100; i.Rd = i.Rr = 1;
            i.I0 = 1 + 0.1 * (180 / 250.0 - 1);
            i[0].type = generateur.type_generateur.autres; i[0].energie = generateur.energie_generateur.electricité; i[0].Pn = 5;
            i[0].Re = i[0].Rd = i[0].Rr = 1;
            C_Calcul_DPE_DLL_Gouv.Calcul_DPE_DLL_Gouv_Run(b);
            // Bch 5382.30 kWh, divided by the generation (0.96) and emission (0.94) efficiencies
            Assert.Equal(5382.30 / (0.96 * 0.94), b.Cch_electricite, 1);
            Assert.Equal(b.Cch_electricite * 2.58 / 100, b.Cch_ep_m2, 3);
        }

        [Fact]
        public void The_calculation_refuses_a_building_outside_the_climate_tables()
        {
            batiment b = Building();
            var ex = Assert.Throws<ArgumentException>(() => C_Calcul_DPE_DLL_Gouv.Calcul_DPE_DLL_Gouv_Run(b));
            Assert.Equal("departement", ex.ParamName);
        }

        [Theory]
        [InlineData("01", 1, 3)]
        [InlineData("02", 2, 3)]
        [InlineData("03", 1, 1)]
        [InlineData("04", 2, 1)]
        public void The_use_code_of_an_installation_sets_its_columns(string code, int colonne1, int colonne4)
        {
            installation i = Building(code).installation_collection[0];
            Assert.Equal(new[] { colonne1, colonne1, colonne1, colonne4 }, new[] { i.column1, i.column2, i.column3, i.column4 });
        }

        [Fact]
        public void The_energy_constants_give_primary_energy_emissions_and_prices()
        {
            Assert.Equal(2580, C_Constantes_DPE.Calculer_EP(1000, "Electricité"), 6);
            Assert.Equal(600, C_Constantes_DPE.Calculer_EP(1000, "Bois (ou biomasse)"), 6);
            Assert.Equal(1000, C_Constantes_DPE.Calculer_EP(1000, "Electricité - CPL"), 6);
            Assert.Equal(324, C_Constantes_DPE.Calculer_CO2_Chauffage(1000, "Fioul domestique", "Relevé", 0), 6);
            Assert.Equal(234, C_Constantes_DPE.Calculer_CO2_Chauffage(1000, "Inconnue", "", 0), 6);
            Assert.Equal(50, C_Constantes_DPE.Calculer_CO2_Pas_Chauffage(1000, "Réseau de froid", false, 0.05), 6);
            // Off-peak electricity, 9 kVA, at the tariffs after August 2011
            C_Calcul_Abonnement_Tarifs prix = C_Constantes_DPE.Calculer_Prix_energie("2011", "Electricité", "2", "9");
            Assert.Equal(new[] { 194.88, 0.082533, 0.04578, 0.45 }, new[] { prix.Abonnement, prix.Energie, prix.Energie_hc, prix.Ration_Heure_Creuse_Base });
            var detail = new C_Z_DPE_2012_Calcul_Details { Fref_calcul = 10, Depense_BatEval_Qwe = 4, EP = 7 };
            C_Constantes_DPE.appliquer_coefficient_ponderation(detail, 0.5);
            Assert.Equal(new[] { 5.0, 2.0, 7.0 }, new[] { detail.Fref_calcul, detail.Depense_BatEval_Qwe, detail.EP });
        }

        [Fact]
        public void The_prices_of_a_year_after_2011_are_the_tariffs_in_force_since_2013()
        {
            C_Calcul_Abonnement_Tarifs prix = C_Constantes_DPE.Calculer_Prix_energie("2015", "Gaz naturel", "1", "9");
            Assert.Equal(new[] { 8.64, 0.06672 }, new[] { prix.Abonnement, prix.Energie });
        }

        [Fact]
        public void The_U_values_are_read_in_the_PT_Deperdition_table_by_band_and_year()
        {
            string baseCommun = Path.Combine(Path.GetTempPath(), "t031_" + Guid.NewGuid().ToString("N") + ".db");
            string schema = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BDD", "DPE_SQLite.sql"));
            using (var connexion = new SQLiteConnection("Data Source=" + baseCommun))
            {
                connexion.Open();
                new SQLiteCommand(schema + "INSERT INTO PT_Deperdition (isolation, annee_construction, annee_isolation, version, codte) VALUES "
                    + "('Terre-plein non isolé (2) 1≤2*S/P < 1.5', '1975-1977', '', '13', 0.9), ('Terre-plein non isolé (2) 1.5≤2*S/P < 2', '1975-1977', '', '13', 0.8),"
                    + "('Terre-plein non isolé (2) 1.5≤2*S/P < 2', '-1974', '', '13', 1.1), ('Inconnue', '', '1976-1977', '', 2.0), ('Mur isolé', '', '1983-1988', '', 0.7);", connexion).ExecuteNonQuery();
            }
            string avant = Fonctions_BDD.OU.Chemin_Base_Commun;
            Fonctions_BDD.OU.Chemin_Base_Commun = baseCommun;
            try
            {
                // 2·S/P = 1.5 falls in the band "1.5 ≤ 2·S/P < 2"
                Assert.Equal(0.8, C_Constantes_DPE.Determination_U_plancher_terre_plein(1.5, "1976"));
                Assert.Equal(1.1, C_Constantes_DPE.Determination_U_plancher_terre_plein(1.9, "1950"));
                Assert.True(double.IsNaN(C_Constantes_DPE.Determination_U_plancher_terre_plein(1.5, "2000")));
                // Without a year of its own, the lookup takes the calculation's one
                var calcul = new C_Calcul_DPE { annee = "1976" };
                Assert.Equal(2.0, C_Constantes_DPE.Determination_U_mur_inconnu(null, ref calcul, false));
                Assert.Equal(0.7, C_Constantes_DPE.Determination_U_mur_isolation_annee("1983", ref calcul));
                Assert.NotNull(calcul.detail_PT_Deperdition);
            }
            finally { Fonctions_BDD.OU.Chemin_Base_Commun = avant; }
        }

        [Fact]
        public void The_DPE_screens_open()
        {
            var fenetres = new Form[] { new FrameDPE(), new Frame11Facture("FAC1", false), new Frame17Appartement("APP1", false), new Frame00Recher_LNC(true) };
            foreach (Form f in fenetres)
            {
                f.Show();
                Application.DoEvents();
                Assert.True(f.Visible);
                f.Close();
            }
            Assert.Equal("FAC1", ((Frame11Facture)fenetres[1]).Clef_code_Composant);
            Assert.NotNull(((Frame17Appartement)fenetres[2]).txt_mur);
        }

        [Fact]
        public void The_thermal_bridge_screen_opened_from_the_DPE_window_computes_and_saves_the_PSI()
        {
            Configuration.Data = new DonneesComposants();
            Configuration.Tables("Composants")["PT1"] = new TableComposant { Clef = "PT1", Type = Configuration.Type_Dessin, Type_Elem = Configuration.Type_Pont };
            // plancher bas 12.5 m · 0.39, refend 10 m · 0.73 at 50 %, menuiserie 20.5 m · 0.38
            foreach (string[] j in new[] { new[] { "1", "12.5", "0.39", "" }, new[] { "4", "10", "0,73", "50" }, new[] { "5", "20.5", "0.38", "" } })
                Configuration.Data.PontsThermiques.Add(new C_Z_DPE_2020_PontThermiquesManuels { ClefComposant = "PT1", enum_type_liaison_id = j[0], Lineaire = j[1], Psi = j[2], Pourcentage = j[3] });
            var dpe = new FrameDPE();
            dpe.Show();
            ((VIBlend.WinForms.Controls.vTabPage)dpe.btnPont.Parent).Active = true;
            dpe.btnPont.PerformClick();
            Frame04Pont f = Application.OpenForms.OfType<Frame04Pont>().Single();
            double[] lignes = f.DTGVPonts_thermiques.Rows.Cast<DataGridViewRow>().Select(r => double.Parse((string)r.Cells[1].Value)).ToArray();
            Assert.Equal(new[] { 43, 4.875, 0, 0, 3.65, 7.79, 16.315, 0.379 }, lignes);
            f.Btnvalider.PerformClick();
            TableComposant enregistre = Configuration.Data.ListeComposantsSaisis.Single();
            Assert.Equal(0.379, enregistre.ListeChamps[TableComposant.Champs.T_PSI].Valeur);
            Assert.False(f.Visible);
            dpe.Close();
        }

        [Fact]
        public void The_height_dialog_weights_the_heights_of_the_rooms_by_their_surfaces()
        {
            var f = new Frame00CalculHSP();
            f.Show();
            void Piece(string local, string surface, string hsp)
            {
                f.Txt_Local.Text = local; f.Txt_Surface.Text = surface; f.Txt_HSP.Text = hsp;
                f.Btn_Ajouter.PerformClick();
            }
            Piece("Séjour", "30", "2,5");
            Piece("Combles", "10", "1.8");
            Piece("Cave", "vingt", "2");
            Assert.Equal(2, f.Dtgv_CalculHSP.Rows.Cast<DataGridViewRow>().Count(r => !r.IsNewRow));
            Assert.Equal("2.33", f.Lbl_total_pondere_HSP.Text.Replace(',', '.'));
            f.Btn_selectionner.PerformClick();
            Assert.Equal(DialogResult.OK, f.DialogResult);
        }
    }
}
