using System;
using System.Collections.Generic;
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
    /// reference server (MariaDB, started by .ci/run; TORLAVO_MYSQL names another one).
    /// </summary>
    public class Part016VirtualisationTests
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

        static string Dossier_temporaire() => Path.Combine(Path.GetTempPath(), "t016d_" + Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;

        [Fact]
        public void A_dossier_and_its_diagnostics_are_saved_in_its_folder_and_loaded_again()
        {
            string racine = Dossier_temporaire();
            var admin = new C_Donnees_Dossier { No_dossier = 42, Proprietaire_Nom = "Durand", Designation_bien_Commune = "Lyon", N_Prop_Readressé_oui_non = true, Rep_Absolu_dossier_client = racine + "D42" + Path.DirectorySeparatorChar };
            var dossier = new C__Dossier { Admin = admin, LignesFacture = new List<C_Donnees_Facture_Prestations> { new C_Donnees_Facture_Prestations { Designation = "DPE", Total = "120,50" } } };
            C_Sauvegarde_Base_Centrale.Sauvegarder_Partie_Admin_dans_Dossier_Terrain_direct(racine, "D42", "Base_DB_General", dossier, true, true);
            Mdl_000_Virtualiser_Dossier_Client.VDossier_Client = new C__Dossier_Client
            {
                Generalbien = new C_General_Bien { DOrdre_Type_Proprietaire = "Propriétaire" },
                CtrlGaz_Conformites = new List<C_Z_CtrlGaz_Conformites> { new C_Z_CtrlGaz_Conformites { Data_0 = "C1" }, new C_Z_CtrlGaz_Conformites { Data_0 = "C2" } },
            };
            Mdl_000_Virtualiser_Dossier_Client.Sauvegarder_VDossier_Client_General_Bien(admin.Rep_Absolu_dossier_client, "Base_DB_General.accdb");
            Mdl_000_Virtualiser_Dossier_Client.Sauvegarder_VDossier_Client_General_Revision(admin.Rep_Absolu_dossier_client, "Base_DB_General.accdb");
            Mdl_CtrlGaz_Charger_Sauvegarder.Sauvegarder_CtrlGaz_Conformites(admin.Rep_Absolu_dossier_client, "Base_DB_General.accdb");

            Mdl_000_Virtualiser_Dossier_Client.VDossier_Administratif = new C__Dossier { Admin = new C_Donnees_Dossier { Rep_Absolu_dossier_client = admin.Rep_Absolu_dossier_client } };
            Mdl_000_Virtualiser_Dossier_Client.Charger_VDossier_Administratif(true);
            Mdl_000_Virtualiser_Dossier_Client.Charger_VDossier_Client(true);

            var charge = Mdl_000_Virtualiser_Dossier_Client.VDossier_Administratif;
            Assert.Equal(42, charge.Admin.No_dossier);
            Assert.Equal("Durand", charge.Admin.Proprietaire_Nom);
            Assert.Equal("Lyon", charge.Admin.Designation_bien_Commune);
            Assert.True(charge.Admin.N_Prop_Readressé_oui_non);
            Assert.Equal("DPE", Assert.Single(charge.LignesFacture).Designation);
            string detail = ""; double ht = 0, tva = 0, quantite = 0, total = 0;
            charge.Calculer_Total_Facture(ref detail, ref total, ref ht, ref tva, ref quantite);
            Assert.Equal(120.5, total);
            var client = Mdl_000_Virtualiser_Dossier_Client.VDossier_Client;
            Assert.Equal("Propriétaire", client.Generalbien.DOrdre_Type_Proprietaire);
            // A list comes back in its order, one saved empty as an empty list; a part never saved stays unset.
            Assert.Equal(new[] { "C1", "C2" }, client.CtrlGaz_Conformites.Select(c => c.Data_0));
            Assert.Empty(client.General_Revision);
            Assert.Null(client.Amiante_Collection_Classe_Element_Diagnostic);
        }

        [Fact]
        public void The_admin_XML_overrides_the_identity_file_field_by_field_and_a_dossier_without_base_loads_nothing()
        {
            string rep = Dossier_temporaire();
            var admin = new C_Donnees_Dossier { No_dossier = 7, Proprietaire_Nom = "Martin", Proprietaire_Commune = "Nantes", Rep_Absolu_dossier_client = rep };
            new C_BDD_toXML { Dossier = admin }.Saveto_txt_Ident_dossier(rep);
            new C_Donnees_Dossier { Proprietaire_Nom = "Bernard" }.Sauvegarde_Donnee_Admin(rep + "DONNEES_ADMINISTRATIVES.XML");
            Mdl_000_Virtualiser_Dossier_Client.VDossier_Administratif = new C__Dossier { Admin = new C_Donnees_Dossier { Rep_Absolu_dossier_client = rep } };
            Mdl_000_Virtualiser_Dossier_Client.Charger_VDossier_Administratif(false, true);
            var charge = Mdl_000_Virtualiser_Dossier_Client.VDossier_Administratif.Admin;
            Assert.Equal("Bernard", charge.Proprietaire_Nom);
            // An empty field of the XML keeps the identity file's value.
            Assert.Equal("Nantes", charge.Proprietaire_Commune);
            // No base in the folder: the dossier keeps its parts.
            Assert.False(Mdl_000_Virtualiser_Dossier_Client.Tester_Base_de_donnes_Dossier_Terrain_Valide(rep, "Base_DB_General.accdb"));
            var client = new C__Dossier_Client { Generalbien = new C_General_Bien() };
            Assert.False(C_Base_Dossier.Charger(client, rep, "Base_DB_General.accdb", "Generalbien"));
            Assert.NotNull(client.Generalbien);
            Assert.Throws<ArgumentException>(() => C_Base_Dossier.Sauvegarder(client, rep, "Base_DB_General.accdb", "Inconnue"));
            // Without Forcer_creation_dossier a missing folder is not made.
            C_Sauvegarde_Base_Centrale.Sauvegarder_Partie_Admin_dans_Dossier_Terrain_direct(rep, "absent", "Base_DB_General", new C__Dossier { Admin = admin }, true, false);
            Assert.False(Directory.Exists(rep + "absent"));
        }

        [Fact]
        public void The_record_card_is_read_from_the_central_SQLite_base_and_invoices_from_Access_are_refused_under_Mono()
        {
            string centrale = Path.Combine(Path.GetTempPath(), "t016c_" + Guid.NewGuid().ToString("N") + ".db");
            using (var connexion = new SQLiteConnection("Data Source=" + centrale))
            {
                connexion.Open();
                new SQLiteCommand("CREATE TABLE tb_diag_dossier (N___Dossier INTEGER, Donnees_societe_Adresse TEXT, Suite_Adresse_proprietaire INTEGER, id_data TEXT, Commune_du_bien TEXT);"
                    + "INSERT INTO tb_diag_dossier VALUES (12, '3 rue X 75011', 1, 'P1', 'Paris');"
                    + "CREATE TABLE tb_maitre_ouvrage (id TEXT, Nom TEXT); INSERT INTO tb_maitre_ouvrage VALUES ('P1', 'Petit');"
                    + "CREATE TABLE tb_prestations (N_dossier INTEGER, IDProduit TEXT); INSERT INTO tb_prestations VALUES (12, 'RT1');"
                    + "CREATE TABLE [RT IADS] (id_produit TEXT); INSERT INTO [RT IADS] VALUES ('RT1');"
                    + "CREATE TABLE tb_joints (Dossier INTEGER, Nom TEXT, Tel_port TEXT); INSERT INTO tb_joints VALUES (12, 'A', ''), (12, 'B', ''), (12, 'C', '0601');", connexion).ExecuteNonQuery();
            }
            var dossier = new C_Donnees_Dossier();
            dossier.ChargerDossierNo_FROM_BDD(centrale, 12);
            Assert.Equal(12, dossier.No_dossier);
            Assert.Equal("75011", dossier.Entreprise_Code_Postal);
            Assert.True(dossier.N_Prop_Readressé_oui_non);
            Assert.Equal("Paris", dossier.Designation_bien_Commune);
            Assert.Equal("Petit", dossier.Proprietaire_Nom);
            Assert.Equal("ITVL", dossier.Document_technique_joint);
            Assert.Equal(new[] { "A", "B", "C", "0601" }, new[] { dossier.Intervenant_en_joint_N1_Nom, dossier.Intervenant_en_joint_N2_Nom, dossier.Intervenant_en_joint_N3_Nom, dossier.Intervenant_en_joint_N3_Telephone });
            // A dossier the base does not hold leaves the card as it was.
            var absent = new C_Donnees_Dossier { Proprietaire_Nom = "X" };
            absent.ChargerDossierNo_FROM_BDD(centrale, 13);
            Assert.Equal("X", absent.Proprietaire_Nom);
            Assert.Throws<PlatformNotSupportedException>(() => new C__Dossier().ChargerLignePaiement("F1", "", false, dossier));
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
    

        [Fact]
        public void The_postal_code_lookup_and_the_towns_lists_read_the_common_base()
        {
            string baseCommun = Path.Combine(Path.GetTempPath(), "t016cp_" + Guid.NewGuid().ToString("N") + ".db");
            string schema = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Fonction_Communes", "BDD", "Commun_SQLite.sql"));
            using (var connexion = new SQLiteConnection("Data Source=" + baseCommun))
            {
                connexion.Open();
                new SQLiteCommand(schema + "INSERT INTO liste_commune_cp VALUES ('69001', 'Lyon 1er', 'france', ''), ('69001', 'Caluire', 'france', ''), ('1000', 'Bruxelles', 'belgium', '');"
                    + "INSERT INTO pour_general_cp (id, nom_ville, nom, tbase, HH_hiverJ_maisonInt_maisonBasse_appInt_appBas, DH_hiverJ_maisonInt_maisonBasse_appInt_appBas, Cdeg_ref_hive_maisonInt_maisonBasse_appInt_appBas, valeurcirconebh, valeurcirconeh, valeurcirconemh, valeurcirconemt, valeurcirconet)"
                    + " VALUES (7, 'LYON', 'Lyon', '-10', '2,5', '1', '1', '', '', '', '', '');"
                    + "CREATE TABLE DPE_Reco_Aides (ref TEXT, montant TEXT, Resume_BugVB TEXT, aidelocale TEXT); INSERT INTO DPE_Reco_Aides VALUES ('A1', '500', 'Isolation', 'non');", connexion).ExecuteNonQuery();
            }
            Fonctions_BDD.OU.Chemin_Base_Commun = baseCommun;
            // A French code gives its towns in order; a code unknown in the country is searched in every country.
            Assert.Equal(new[] { "Caluire", "Lyon 1er" }, Mdl_Diag_Codep.Retourne_ville_fonction_CP(" 69001", "France"));
            Assert.Equal(new[] { "Bruxelles" }, Mdl_Diag_Codep.Retourne_ville_fonction_CP("1000", "France"));
            Liste_General_CP_FR.General_CP = null;
            var ville = Assert.Single(Liste_General_CP_FR.General_CP);
            Assert.Equal(new object[] { "cp7", "LYON", -10.0, "2.5" }, new object[] { ville.Champ, ville.Nom, ville.Tbase, ville.HH_hiverJ_maisonInt_maisonBasse_appInt_appBas });
            Liste_DPE_Reco_Aides.DPE_Reco_Aides = null;
            Assert.Equal("Isolation", Assert.Single(Liste_DPE_Reco_Aides.DPE_Reco_Aides).Resume_BugVB);
            Assert.Equal("LOCATAIRE", Mdl_Traduction_Type_DO_Destinataire.Conversion_Champs_Type_DO(" Locataire "));
        }
    

        [Fact]
        public void The_lists_of_the_query_object_and_of_the_internal_base_read_the_MySQL_reference_server()
        {
            Sql_MySQL("DROP TABLE IF EXISTS Rapport_Case_Dpe; CREATE TABLE Rapport_Case_Dpe (caseid VARCHAR(20), variable VARCHAR(40)); INSERT INTO Rapport_Case_Dpe VALUES ('C1', 'chauffage');"
                + "DROP TABLE IF EXISTS interfaces_empoussierement_operateur_nomevenement; CREATE TABLE interfaces_empoussierement_operateur_nomevenement (ref_parties VARCHAR(10), NomParties VARCHAR(40));"
                + "INSERT INTO interfaces_empoussierement_operateur_nomevenement VALUES ('E2', 'Sciage'), ('E1', ' Perçage\t');"
                + "DROP TABLE IF EXISTS ROBIEN_criteres; CREATE TABLE ROBIEN_criteres (ref VARCHAR(10), Criteres VARCHAR(40)); INSERT INTO ROBIEN_criteres VALUES ('R1', 'Surface habitable');");
            Liste_Donnees_Cases_a_cocher.Creer_Donnees_Cases_a_cocher();
            var cases = Assert.Single(Liste_Donnees_Cases_a_cocher.Donnees_Cases_a_cocher);
            Assert.Equal("C1:chauffage", cases.caseid + ":" + cases.variable);
            // Rows come sorted by name and cleaned of blanks and control characters.
            Liste_Empoussierement_Operateur_NomEvenement.Creer_Liste_Empoussierement_Operateur_NomEvenement();
            Assert.Equal(new[] { "E1:Perçage", "E2:Sciage" }, Liste_Empoussierement_Operateur_NomEvenement.Empoussierement_Operateur_NomEvenement.Select(e => e.ref_parties + ":" + e.NomParties));
            Liste_ROBIEN_criteres.Creer_ROBIEN_criteres();
            Assert.Equal("Surface habitable", Assert.Single(Liste_ROBIEN_criteres.ROBIEN_criteres).Criteres);
        }
    

        [Fact]
        public void The_room_list_finds_a_room_by_its_key_and_keeps_the_number_given_to_a_room()
        {
            var pieces = new List<C_General_Pieces_Toutes> { new C_General_Pieces_Toutes { ClefComposant = "P1", Local = "Cuisine" }, new C_General_Pieces_Toutes { ClefComposant = "P2", Local = "Salon" } };
            Assert.Equal("Salon", Mdl_Frame_ListePieces.Recuperer_PiceceFromClef(pieces, "P2").Local);
            Assert.Null(Mdl_Frame_ListePieces.Recuperer_PiceceFromClef(pieces, "P9"));
            Mdl_Frame_ListePieces.Collection_Piece_Et_Numero.Clear();
            Mdl_Frame_ListePieces.Attribuer_NumeroFromPiece_Collection_Piece_Et_Numero("Chambre", "2");
            Mdl_Frame_ListePieces.Attribuer_NumeroFromPiece_Collection_Piece_Et_Numero("Chambre", "3");
            Assert.Equal(3, Mdl_Frame_ListePieces.Recuperer_NumeroFromPiece_Collection_Piece_Et_Numero("Chambre"));
            Assert.Equal(0, Mdl_Frame_ListePieces.Recuperer_NumeroFromPiece_Collection_Piece_Et_Numero("Bureau"));
        }

        [Fact]
        public void A_DPE_costing_gives_its_components_and_lots_and_finds_a_lot_without_its_type_of_works()
        {
            string xml = "<Chiffrage xmlns='urn:fr:ademe:names:dpe:arrete_3_cl_23_v8_20211001'><ListeComposants>"
                + "<Composant Code='rcB16_MenuCodeLot01'><Type>rcBRG16_TITRE_TABLEAU_LES_LOTS_DE_TRAVAUX</Type><Prix>12.5</Prix><PrixMax>0</PrixMax><Coef>0.2</Coef><Total>250</Total></Composant>"
                + "<Composant Code='C2'><Type>rcBRG16_TITRE_TABLEAU_LES_LOTS_DE_TRAVAUX</Type><Prix>8</Prix><Coef>1</Coef><Total>80</Total><TypeTravaux>Isolation</TypeTravaux></Composant>"
                + "</ListeComposants><TravauxMontantsCategories><Categorie Famille='1'><NomCategorie>Murs</NomCategorie><Montant>1500,50</Montant></Categorie></TravauxMontantsCategories></Chiffrage>";
            var lignes = C_DPE2020_Detail_Chiffrage.Get_List_composant(xml, true);
            Assert.Equal(new[] { "rcB16_MenuCodeLot01:12,5", "C2:8", "Murs:" }, lignes.Select(l => l.Designation + ":" + l.Prix));
            Assert.Equal("12,5", lignes[0].PrixMax_PrixSiZero());
            Assert.Equal(xml, lignes[0].xmltxt);
            Assert.Equal("LOT_ISOLEMENT:1500.50", lignes[2].Type + ":" + lignes[2].Total);
            // The first lot has no type of works; a costing that cannot be read misses none.
            Assert.True(C_DPE2020_Detail_Chiffrage.IsTypeTravauxManquant(xml));
            Assert.Equal("rcB16_MenuCodeLot01", Mdl_C_Detail_Chiffrage.GetComposantTypetravauxManquant(xml, ""));
            Assert.False(C_DPE2020_Detail_Chiffrage.IsTypeTravauxManquant(""));
        }

        [Fact]
        public void The_additional_missions_list_runs_the_module_chosen_on_the_invoice_in_hand_with_its_configuration()
        {
            string dossier = Path.Combine(Path.GetTempPath(), "t016m_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dossier);
            string module = Path.Combine(dossier, "Module_Ext.sh"), sortie = Path.Combine(dossier, "args.txt");
            File.WriteAllText(module, "#!/bin/sh\necho \"$@\" > '" + sortie + "'\n");
            File.WriteAllText(module + ".config", "cfg");
            System.Diagnostics.Process.Start("chmod", "+x " + module).WaitForExit();
            Variables.E_Facture._Ptr_E_dossier = 42; Variables.E_Facture._Ptr_E_etablissement = 7; Variables.User_id = 3;
            var modules = new Torlavo.Fonction_Communes.C_modules_Supplementaire();
            modules.ListeModule.Add(new Torlavo.Fonction_Communes.C_modules_Supplementaire._CModuleInfosSuppl { Id = module, Libelle = "Module" });
            using (var liste = new Frm_Modif_Missions_Suppl_Liste { _C_modules_Supplementaire = modules })
            {
                var prive = System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance;
                typeof(Frm_Modif_Missions_Suppl_Liste).GetMethod("Actualiser_DTGV", prive).Invoke(liste, null);
                Assert.Equal(module, liste.DTGV_Liste.Rows[0].Cells["DTGV_Liste_Source"].Value);
                typeof(Frm_Modif_Missions_Suppl_Liste).GetMethod("DTGV_Liste_CellClick", prive)
                    .Invoke(liste, new object[] { liste.DTGV_Liste, new System.Windows.Forms.DataGridViewCellEventArgs(4, 0) });
            }
            Assert.Equal("42 7 3 cfg", File.ReadAllText(sortie).Trim());
        }

        [Fact]
        public void The_exchange_zone_window_lists_the_zones_and_the_one_chosen_names_the_base_to_connect_to()
        {
            Torlavo.Virtualisation.Globale.Variables_locales.ReturnListe_ZE = new List<Logiciel.C_Base.Defines.C_ZECHANGE>
            {
                new Logiciel.C_Base.Defines.C_ZECHANGE { ZE = "ze_nord", ZE_LIB = "Nord", ZE_MDP = "n", ZE_ACTIVE = true },
                new Logiciel.C_Base.Defines.C_ZECHANGE { ZE = "ze_sud", ZE_LIB = "Sud", ZE_MDP = "s" },
            };
            using (var fenetre = new Frm_ChangerZone(false))
            {
                var prive = System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance;
                typeof(System.Windows.Forms.Form).GetMethod("OnLoad", prive).Invoke(fenetre, new object[] { EventArgs.Empty });
                Assert.Equal(new object[] { "Active", "À activer" }, fenetre.DTGV_Zone_Echange.Rows.Cast<System.Windows.Forms.DataGridViewRow>()
                    .Where(r => !r.IsNewRow).Select(r => r.Cells["DTGV_Zone_Echange_Active"].Value));
                fenetre.DTGV_Zone_Echange.CurrentCell = fenetre.DTGV_Zone_Echange.Rows[1].Cells[0];
                typeof(Frm_ChangerZone).GetMethod("OnClickButton", prive).Invoke(fenetre, new object[] { null, EventArgs.Empty });
            }
            Assert.Equal("Sud", Torlavo.Virtualisation.Globale.Variables_locales.Config_Nom_ZE);
            Assert.Equal("ze_sud", Constantes.BDSchema);
        }

        [Fact]
        public void The_MySQL_settings_window_accepts_settings_that_open_the_server()
        {
            var reglages = new MySqlConnectionStringBuilder(BDD.Chaine_Connexion);
            using (var fenetre = new Frm_Data_MySQL())
            {
                fenetre.Show();
                fenetre.Txt_Host.Text = reglages.Server;
                fenetre.Txt_Port.Text = reglages.Port.ToString();
                fenetre.Txt_Identifant.Text = reglages.UserID;
                fenetre.Txt_Password.Text = reglages.Password;
                fenetre.Txt_Base_de_donnee.Text = reglages.Database;
                fenetre.BtnValider.PerformClick();
                Assert.Equal(System.Windows.Forms.DialogResult.OK, fenetre.resultat);
                Assert.False(fenetre.Visible);
            }
        }

        [Fact]
        public void The_window_of_dossiers_to_import_hands_the_dossier_chosen_to_its_caller()
        {
            using (var fenetre = new Frm_importer_dossier { Mode_externe = true })
            {
                fenetre.Show();
                // No query text is given (its text is hidden): the list stays as it was.
                Assert.Empty(fenetre.DTGV_liste_contact_rensanor.Rows);
                fenetre.DTGV_liste_contact_rensanor.Rows.Add(7L, "D-2024-7", "Maison", "Dupont", "Paris");
                typeof(Frm_importer_dossier).GetMethod("DTGV_liste_contact_rensanor_CellClick", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                    .Invoke(fenetre, new object[] { fenetre, new System.Windows.Forms.DataGridViewCellEventArgs(fenetre.Columnchoisir.Index, 0) });
                Assert.Equal("D-2024-7", fenetre.Id_dossier_a_importer);
            }
        }

        [Fact]
        public void The_dossier_chosen_to_import_starts_the_connection_script_with_the_base_password_user_and_dossier_in_their_places()
        {
            Sql_MySQL("CREATE TABLE IF NOT EXISTS ml_dossier_celtic_login (BDD VARCHAR(64), MOTDEPASSEBDD VARCHAR(64), UTILISATEURBDD VARCHAR(64), IDLIENCELTIC VARCHAR(20), LOGINCELTIC VARCHAR(64));");
            var compte = new MySqlConnectionStringBuilder(BDD.Chaine_Connexion);
            // The script stands where the window looks for it; here it writes down the arguments it is given.
            string script = AppDomain.CurrentDomain.BaseDirectory + "Connexion_dml.bat";
            string recu = Path.Combine(Path.GetTempPath(), "t016_dml_" + Guid.NewGuid().ToString("N") + ".txt");
            File.WriteAllText(script, "#!/bin/sh\nprintf '[%s]' \"$@\" > '" + recu + ".tmp' && mv '" + recu + ".tmp' '" + recu + "'\n");
            try
            {
                System.Diagnostics.Process.Start("chmod", "+x \"" + script + "\"").WaitForExit();
                using (var fenetre = new Frm_importer_dossier())
                {
                    fenetre.Show();
                    fenetre.DTGV_liste_contact_rensanor.Rows.Add(7L, "D-2024-7", "Maison", "Dupont", "Paris");
                    typeof(Frm_importer_dossier).GetMethod("DTGV_liste_contact_rensanor_CellClick", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                        .Invoke(fenetre, new object[] { fenetre, new System.Windows.Forms.DataGridViewCellEventArgs(fenetre.Columnchoisir.Index, 0) });
                }
                for (int i = 0; i < 100 && !File.Exists(recu); i++) System.Threading.Thread.Sleep(100);
                // The account of this machine has no password: its place stays, empty.
                Assert.Equal("[" + compte.Database + "][" + compte.Password + "][" + compte.UserID + "][ID-2024-7]", File.ReadAllText(recu));
            }
            finally
            {
                File.Delete(script);
                File.Delete(recu);
            }
        }

        [Fact]
        public void The_perimeter_window_puts_the_choices_made_into_the_callers_field()
        {
            // The lists are the caller's, loaded already (their master file is an Access base: no provider here).
            V_Constante_public_generale.m_Chargement_En_Cours = true;
            var champ = new System.Windows.Forms.TextBox();
            try
            {
                using (var fenetre = new Frm_Edition_Perimetre_reperage { Txt_Perimetre_du_reperage = champ })
                {
                    fenetre.Show();
                    foreach (var (liste, choix) in new[] { (fenetre.Cmb_Reperage, "Nord"), (fenetre.ComboBox30, "Bon"), (fenetre.ComboBox31, "Oui"), (fenetre.ComboBox32, "Non"), (fenetre.ComboBox33, "Oui") })
                    {
                        liste.Items.Add(choix);
                        liste.SelectedIndex = 0;
                    }
                    fenetre.Btn_Valider.PerformClick();
                    Assert.False(fenetre.Visible);
                }
            }
            finally { V_Constante_public_generale.m_Chargement_En_Cours = false; }
            Assert.Equal("(No mur-rectangle recommandé [Nord], Mur Fenêtreurouvert [Bon], Ch oui [Oui], CFT oui [Non], ECS oui [Oui])", champ.Text);
        }

        [Fact]
        public void The_hotel_air_tightness_and_in_house_module_parts_are_saved_and_loaded_with_the_dossier()
        {
            string rep = Dossier_temporaire();
            Mdl_000_Virtualiser_Dossier_Client.VDossier_Client = new C__Dossier_Client
            {
                Hotel_RL_General = new C_Z_Hotel_RL_General { resultat = "Classé" },
                Infiltro_General = new C_Z_INFILT_A_General { Q4Pacombine = "0,8" },
                Infiltro_List_Essai = new List<C_Z_INFILT_AD_ESSAI> { new C_Z_INFILT_AD_ESSAI { NomEssai = "Dépression" } },
                DevInterneClient_General = new C_Z_DevInterneClient_General { NomModule1 = "Radon" },
                DevInterneClient_Liste_Champs = new List<C_Z_DevInterneClient> { new C_Z_DevInterneClient { NomCodeModule = "RAD" } },
            };
            Mdl_Hotel_Chargement_Sauvegarde.Sauvegarder_Hotel_RL_General(rep, "Base_DB_General.accdb");
            Mdl_Infiltro_Chargement_Sauvegarde.Sauvegarder_Infiltrometrie_General(rep, "Base_DB_General.accdb");
            Mdl_Infiltro_Chargement_Sauvegarde.Sauvegarder_Infiltro_List_Essai(rep, "Base_DB_General.accdb");
            Mdl_DevInterneClient_Charger_Sauvegarder.Sauvegarder_DevInterneClient_General(rep, "Base_DB_General.accdb");
            Mdl_DevInterneClient_Charger_Sauvegarder.Sauvegarder_DevInterneClient_Champs(rep, "Base_DB_General.accdb");

            Mdl_000_Virtualiser_Dossier_Client.VDossier_Administratif = new C__Dossier { Admin = new C_Donnees_Dossier { Rep_Absolu_dossier_client = rep } };
            Mdl_000_Virtualiser_Dossier_Client.Charger_VDossier_Client(true);
            var client = Mdl_000_Virtualiser_Dossier_Client.VDossier_Client;
            Assert.Equal("Classé", client.Hotel_RL_General.resultat);
            Assert.Equal("0,8", client.Infiltro_General.Q4Pacombine);
            Assert.Equal("Dépression", Assert.Single(client.Infiltro_List_Essai).NomEssai);
            Assert.Equal("Radon", client.DevInterneClient_General.NomModule1);
            Assert.Equal("RAD", Assert.Single(client.DevInterneClient_Liste_Champs).NomCodeModule);
            // A part of the same diagnostic never saved stays unset.
            Assert.Null(client.Hotel_VV_General);
        }

        [Fact]
        public void The_diagnostician_choice_keeps_its_operators_when_all_users_mode_is_left_and_taken_again()
        {
            using (var fenetre = new Frm_RegenerationDPE_SelDiag())
            {
                var prive = System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance;
                typeof(Frm_RegenerationDPE_SelDiag).GetField("General_Liste_Operateurs", prive).SetValue(fenetre, new List<C_Informations_operateurs>
                {
                    new C_Informations_operateurs { ID = -1, Nom = "Martin" }, new C_Informations_operateurs { ID = -2, Nom = "Durand" },
                });
                Torlavo.Fonctions_Communes.Fct_Communes_Variables.UtilisateurValidationDPE = false;
                // All users, back to the user alone, then all users again.
                for (int clic = 0; clic < 3; clic++)
                    typeof(Frm_RegenerationDPE_SelDiag).GetMethod("VLabel1_DoubleClick", prive).Invoke(fenetre, new object[] { null, EventArgs.Empty });
                Torlavo.Fonctions_Communes.Fct_Communes_Variables.UtilisateurValidationDPE = false;
                Assert.Equal(new object[] { "Martin", "Durand" }, fenetre.DTGV_Operateurs_Bdd.Rows.Cast<System.Windows.Forms.DataGridViewRow>()
                    .Where(r => !r.IsNewRow).Select(r => r.Cells[fenetre.DTGV_Operateurs_Bdd_Nom.Name].Value));
            }
        }

        [Fact]
        public void The_sketch_list_names_the_file_of_the_type_asked_for()
        {
            Liste_Croquis_images.Croquis_Images = new List<C_Croquis_images>
            {
                new C_Croquis_images { PicName = "Facade.png", PicType = C_Croquis_images_Type.Image_CREP },
                new C_Croquis_images { PicName = "Croquis_Images.xml", PicType = C_Croquis_images_Type.Type_fichier_XML_TorlaVo },
            };
            Assert.Equal("Croquis_Images.xml", Liste_Croquis_images.Nom_Images_Croquis_Images(C_Croquis_images_Type.Type_fichier_XML_TorlaVo));
        }
    }
}
