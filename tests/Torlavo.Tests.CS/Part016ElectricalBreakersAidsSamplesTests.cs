using System.Collections.Generic;
using System.Linq;
using MySql.Data.MySqlClient;
using Torlavo.Fonctions_Modules;
using Torlavo.Virtualisation;
using Xunit;

namespace Torlavo.Tests.Part016
{
    /// <summary>
    /// 016's Virtualisation lists and records: the electrical criteria keep the names of
    /// their rows, the breakers sort by their numbers, a proposal's aids and the steps of its costing
    /// are read and labelled, and the samples of a zone are numbered in their order.
    /// </summary>
    public class Part016ElectricalBreakersAidsSamplesTests
    {
        static List<string> Lire_MySQL(string requete)
        {
            var valeurs = new List<string>();
            using (var connexion = new MySqlConnection(BDD.Chaine_Connexion))
            {
                connexion.Open();
                using (var lecteur = new MySqlCommand(requete, connexion).ExecuteReader())
                    while (lecteur.Read())
                        valeurs.Add(lecteur.IsDBNull(0) ? null : lecteur.GetString(0));
            }
            return valeurs;
        }

        [Fact]
        public void The_electrical_criteria_list_keeps_the_names_of_the_rows_and_lists_every_key()
        {
            using (var connexion = new MySqlConnection(BDD.Chaine_Connexion))
            {
                connexion.Open();
                new MySqlCommand("DROP TABLE IF EXISTS Ctrl_Elec_Crit; CREATE TABLE Ctrl_Elec_Crit (ref_parties VARCHAR(40), NomParties VARCHAR(80));"
                    + "INSERT INTO Ctrl_Elec_Crit VALUES (NULL, 'Sans repère'), ('DDR', 'Dispositif différentiel'), ('DJ', 'Disjoncteur');", connexion).ExecuteNonQuery();
            }

            Liste_Ctrl_Elec_criteres.Creer_Ctrl_Elec_criteres();

            Assert.Equal(new[] { "", "DDR", "DJ" }, Liste_Ctrl_Elec_criteres.Ctrl_Elec_criteres.Select(c => c.ref_parties).OrderBy(s => s));
            Assert.Equal(new[] { "Dispositif différentiel" }, Lire_MySQL("SELECT NomParties FROM Ctrl_Elec_Crit WHERE ref_parties = 'DDR'"));
            Assert.Equal(new[] { "Sans repère" }, Lire_MySQL("SELECT NomParties FROM Ctrl_Elec_Crit WHERE ref_parties IS NULL"));
        }

        [Fact]
        public void The_breakers_of_a_panel_sort_by_their_numbers()
        {
            var deux = new C_Z_Elec_Disjoncteur { id_classement_champs = "2" };
            var dix = new C_Z_Elec_Disjoncteur { id_classement_champs = "10" };
            var un = new C_Z_Elec_Disjoncteur { id_classement_champs = "1" };
            var disjoncteurs = new List<C_Z_Elec_Disjoncteur> { dix, deux, un };

            C_Z_Elec_Disjoncteur.Trier_id_classement_champs(ref disjoncteurs);

            Assert.Equal(new[] { un, deux, dix }, disjoncteurs);
        }

        [Fact]
        public void The_aids_of_a_proposal_are_read_and_its_costing_steps_keep_their_labels()
        {
            string reco = "<RecoERE xmlns='urn:fr:ademe:names:dpe:arrete_3_cl_23_v8_20211001'><Proposition><DescriptifTravauxPropose><Aides>"
                + "<Aide><Coef>1</Coef><Designation>MaPrimeRénov'</Designation><Prix>4000</Prix><Quantite>1</Quantite><Total>4000</Total></Aide>"
                + "</Aides></DescriptifTravauxPropose></Proposition></RecoERE>";
            var aides = Mdl_C_Detail_Aides.Get_liste(reco);
            Assert.Equal("MaPrimeRénov' (SOLARIS) :4000", Assert.Single(aides).Designation + ":" + aides[0].Total);

            // No lot of the first step, two of the second: the count is the second step's (A1).
            var etapes = new Dictionary<string, int> { { "rcB16_MenuCodeLot01", 0 }, { "rcB16_MenuCodeLot02", 2 } };
            string scenario = "1", message = "";
            Assert.Equal("(A1) 2/1 ;", Mdl_C_Detail_Chiffrage.GetPourcentagetypeDeTravauxAutre(ref etapes, ref scenario, ref message));
        }

        [Fact]
        public void The_samples_of_a_zone_are_numbered_in_their_order_when_two_share_a_number()
        {
            var a = new C_Z_Amiante_EmpoussStatique_Prelevement { zone_order = 1, NumPV = "2" };
            var b = new C_Z_Amiante_EmpoussStatique_Prelevement { zone_order = 1, NumPV = "1" };
            var c = new C_Z_Amiante_EmpoussStatique_Prelevement { zone_order = 1, NumPV = "1" };
            var prelevements = new List<C_Z_Amiante_EmpoussStatique_Prelevement> { a, b, c };

            C_Z_Amiante_EmpoussStatique_Prelevement.Trier_Prelevement(ref prelevements);

            Assert.Equal(new[] { "3", "1", "2" }, prelevements.Select(p => p.NumPV));
        }
    }
}
