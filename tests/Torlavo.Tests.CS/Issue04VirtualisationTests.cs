using System;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using ConstDeclarations;
using MySql.Data.MySqlClient;
using Torlavo.Fonctions_Modules;
using Torlavo.Virtualisation;
using Xunit;

namespace Torlavo.Tests.Part016
{
    /// <summary>
    /// 016's reference lists give their entries from the common SQLite base and from the MySQL
    /// reference server (MariaDB, started by .ci/run; TORLAVO_MYSQL names another one) (issue 4).
    /// </summary>
    public class Issue04VirtualisationTests
    {
        static void Sql_MySQL(string requete)
        {
            using (var connexion = new MySqlConnection(BDD.Chaine_Connexion))
            {
                connexion.Open();
                new MySqlCommand(requete, connexion).ExecuteNonQuery();
            }
        }

        [Fact]
        public void The_places_list_reads_the_common_SQLite_base_built_from_its_shipped_schema()
        {
            string baseCommun = Path.Combine(Path.GetTempPath(), "t016_" + Guid.NewGuid().ToString("N") + ".db");
            string schema = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Fonction_Communes", "BDD", "Commun_SQLite.sql"));
            using (var connexion = new SQLiteConnection("Data Source=" + baseCommun))
            {
                connexion.Open();
                new SQLiteCommand(schema + "INSERT INTO GEN_LIEUX VALUES ('CUI', 'Cuisine'), ('SDB', NULL);", connexion).ExecuteNonQuery();
            }
            Fonctions_BDD.OU.Chemin_Base_Commun = baseCommun;
            Liste_General_Lieux.Creer_Liste_General_Lieux();
            var lieux = Liste_General_Lieux.General_Lieux;
            Assert.Equal(new[] { "CUI:Cuisine", "SDB:" }, lieux.Select(l => l.RefLieux + ":" + l.NomLieux).OrderBy(s => s));
            // The JSON path of the lists, taken when SQLite is forced, reads the same base.
            Assert.Contains("\"NomLieux\":\"Cuisine\"", Http.Envoyer_Resultat_SELECT_vers_listview_Json_String("SELECT * FROM v_GEN_LIEUX", "Liste_General_Lieux", false));
        }

        [Fact]
        public void The_electricity_and_lead_lists_read_the_MySQL_reference_server()
        {
            Sql_MySQL("DROP TABLE IF EXISTS Contr_Elec_App_Protec; CREATE TABLE Contr_Elec_App_Protec (ref_Contr_Protec_App VARCHAR(10), Contr_Protec_App VARCHAR(80));"
                + "INSERT INTO Contr_Elec_App_Protec VALUES ('DDR', 'Dispositif différentiel'), ('DJ', 'Disjoncteur');"
                + "CREATE DATABASE IF NOT EXISTS dacRSS0; DROP TABLE IF EXISTS dacRSS0.Plomb_eau; CREATE TABLE dacRSS0.Plomb_eau (No BIGINT, Champ11 VARCHAR(40));"
                + "INSERT INTO dacRSS0.Plomb_eau VALUES (1, 'Canalisation plomb'), (2, NULL);");

            var protections = Liste_Contr_Elec_App_Protec.Contr_Elec_App_Protec;
            Assert.NotNull(protections);
            Assert.Equal(new[] { "DDR:Dispositif différentiel", "DJ:Disjoncteur" }, protections.Select(p => p.ref_parties + ":" + p.NomParties).OrderBy(s => s));

            Liste_Plomb_eau.Creer_Plomb_eau();
            Assert.Equal(new[] { "1:Canalisation plomb", "2:" }, Liste_Plomb_eau.Plomb_eau.Select(p => p.No + ":" + p.Champ11).OrderBy(s => s));
        }

        [Fact]
        public void A_list_of_an_unreachable_server_stays_unloaded_and_a_missing_table_is_an_error()
        {
            try
            {
                BDD.Chaine_Connexion = "server=127.0.0.1;port=1;uid=torlavo;pwd=;database=torlavo;SslMode=None;Connection Timeout=2";
                Liste_Contr_Elec_App_Type.Contr_Elec_App_Type = null;
                Assert.Null(Liste_Contr_Elec_App_Type.Contr_Elec_App_Type);
            }
            finally
            {
                BDD.Chaine_Connexion = "";
            }
            Assert.Throws<MySqlException>(() => Liste_PTZ_Banques.Creer_PTZ_Banques());
        }

        [Fact]
        public void A_list_kept_in_an_Access_base_reports_that_its_base_cannot_be_read()
        {
            var e = Assert.Throws<ArgumentException>(() => Liste_General_type_bien.Creer_Liste_General_type_biens());
            Assert.StartsWith("Erreur Table_General_type_bien.mdb", e.Message);
        }

        [Fact]
        public void The_DPE_transaction_criteria_give_their_labels_by_name_and_value()
        {
            var age = new C_DPE_Type_transaction { nom_donnee = C_DPE_Autres_Type_transaction_Nom.Age_de_l_habitation, valeur = C_DPE_Autres_Type_transaction_Valeur.De_1949_a_1974 };
            Assert.Equal("âge de l'habitation", age.nom_donnee_to_txt());
            Assert.Equal("Entre 1949 et 1974", age.valeur_to_txt());
            // The same value under the construction period reads through the module's wording.
            age.nom_donnee = C_DPE_Autres_Type_transaction_Nom.Periode_de_construction;
            Assert.Equal("de 1949 à 1974", age.valeur_to_txt());
            // A value that does not belong to the criterion gives no label.
            var secteur = new C_DPE_Type_transaction { nom_donnee = C_DPE_Autres_Type_transaction_Nom.Secteur, valeur = C_DPE_Autres_Type_transaction_Valeur.Collectif };
            Assert.Equal("", secteur.valeur_to_txt());
            Assert.Null(new C_DPE_Type_transaction { nom_donnee = C_DPE_Autres_Type_transaction_Nom.Code }.nom_donnee_to_txt());
            Assert.Equal("duplex", new C_DPE_Habitation { type = C_DPE_Habitation_Type.Duplex }.Type_to_txt());
        }
    }
}
