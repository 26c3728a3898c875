// What the QR-code command (C_Command_line_qr_code) calls:
// - C_Virtualisation's ADEME call (the QR code of a DPE number, through Ctrltransmission.RecupererDpeQrCode, the copy
//   that does it, with the current account),
//   the reading of the field dossiers of an answer (a JSON array of records) and the DPE zones known by number
//   (dictionnaireZones), as extension members: C_Virtualisation is built in 016.a, below the zones of 016.b;
// - the pricing rows of a DPE zone (DPE_2020_BDD_Dossiers_Terrain_Chiffrage), its DPE number (Num_ADEME) and the field
//   dossier record;
// - the user's virtualisation base (C_BDD_Virtualisation): a SQLite file named after the account
//   (C_Environnement's folder, then "login_password\login.db"), where a row is inserted or replaced in a table
//   whose columns are those of the SELECT given; the current account (mdl_GestionMDP: none until one is given);
// - the demo mode (Mdl_Main_2020_ADEME.Is_in_mode_Demo): no licence is ever granted here, so the program is a demo.
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using Newtonsoft.Json;

namespace Torlavo.Virtualisation
{
    public static class C_Virtualisation_ADEME_qr_code
    {
        private static readonly Dictionary<string, C_Z_DPE_2020_Zones_homogenes> zones = new Dictionary<string, C_Z_DPE_2020_Zones_homogenes>();

        extension(C_Virtualisation)
        {
            /// <summary>The DPE zones of the dossiers in hand, by key.</summary>
            public static Dictionary<string, C_Z_DPE_2020_Zones_homogenes> dictionnaireZones => zones;
        }

        extension(C_Virtualisation virtualisation)
        {
            /// <summary>The ADEME's answer for the QR code of a DPE number, with the current account.</summary>
            public string S_Execution_API_ADEME_qr_code(string numero_dpe, bool mode_ademe_dev)
            {
                string message = "";
                var compte = Torlavo.Preferences.mdl_GestionMDP.GetInformationMdpCourant();
                return Torlavo.mDPE_2020_ADEME.Ctrltransmission.RecupererDpeQrCode(mode_ademe_dev, numero_dpe, compte.login, compte.password, ref message);
            }

            /// <summary>The field dossiers of an answer given as a JSON array of records; a QR code (a link) holds none.</summary>
            public C_Dossier_Terrain_ADEME[] RecepererDossiersTerrain(string reponse)
            {
                return reponse.TrimStart().StartsWith("[") ? JsonConvert.DeserializeObject<C_Dossier_Terrain_ADEME[]>(reponse) : new C_Dossier_Terrain_ADEME[0];
            }
        }
    }

    public partial class C_Z_DPE_2020_Zones_homogenes
    {
        /// <summary>The zone's DPE number given by the ADEME, under the name the QR-code command reads.</summary>
        public string DPE_2020_ADEME_Numero_Dpe { get => Num_ADEME; set => Num_ADEME = value; }

        public List<C_DPE_2020_Chiffrage_Terrain> DPE_2020_BDD_Dossiers_Terrain_Chiffrage = new List<C_DPE_2020_Chiffrage_Terrain>();
    }

    /// <summary>A pricing of the zone: the DPE number, the flat and the date of the visit.</summary>
    public class C_DPE_2020_Chiffrage_Terrain
    {
        public string Num_Ademe_CCTP = "";
        public string Num_Appt_CCTP = "";
        public DateTime dC_DateVisite;
    }

    /// <summary>A field dossier of the ADEME's answer, its fields under their names in the answer.</summary>
    public class C_Dossier_Terrain_ADEME
    {
        public string id_dossier, salarie_nom, cee_nom, logement_zone_climatique, logement_type, logement_periode_construction,
            logement_altitude, logement_classe_altitude, logement_nb_niveau, logement_perte_ponts_thermiques,
            logement_surface_habitable_logement, logement_hauteur_sous_plafond, logement_structure_mitoyennete,
            menuiserie_uw_original, menuiserie_sw_original, vitrage_uw_original, plancher_bas_ue_original,
            plancher_bas_surface_deperditive, chauffage_presence, chauffage_generateur_type_energie,
            chauffage_generateur_type_installation, chauffage_generateur_type_generateur, chauffage_generateur_marque,
            chauffage_generateur_reference, chauffage_generateur_annee_installation, chauffage_generateur_energie,
            chauffage_generateur_type_emission_distribution, chauffage_generateur_type_regulation,
            chauffage_generateur_rendement_generateur, chauffage_generateur_pn, chauffage_generateur_qualite_isolation,
            chauffage_generateur_type_chaudiere, chauffe_eau_presence, chauffe_eau_generateur_type_generateur,
            chauffe_eau_generateur_type_installation, chauffe_eau_generateur_marque, chauffe_eau_generateur_reference,
            chauffe_eau_generateur_annee_installation, chauffe_eau_generateur_energie, pfg_type_incertitudedpe_id,
            pfg_type_incertitudedpe_libelle;
    }

    /// <summary>The values of a row, in the order of the table's columns.</summary>
    public class C_Z_2020_Liste : List<string>
    {
    }

    /// <summary>The user's virtualisation base.</summary>
    public class C_BDD_Virtualisation
    {
        public readonly C_Mdp_Virtualisation Mdp_Virtualisation = new C_Mdp_Virtualisation();

        public string Chemin_du_fichier_BDD;

        public C_BDD_Virtualisation()
        {
            Chemin_du_fichier_BDD = Torlavo.Environnement.C_Environnement.getString_Torlavo_9_Virtualisation + Mdp_Virtualisation.Login_Concatene + Path.DirectorySeparatorChar + Mdp_Virtualisation.Login_Editable + ".db";
        }

        public C_Connexion_BDD C_Connexion => new C_Connexion_BDD { C_Nom_du_fichier_BDD = Chemin_du_fichier_BDD };

        /// <summary>Inserts (or replaces, by its key) a row of the values given into the table that the SELECT reads.</summary>
        public void Inserer_ou_remplacer_dans_table(string requete_select, string[] pvValeurs, string pvTypeChamps)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(Chemin_du_fichier_BDD));
            using (var connexion = new SQLiteConnection("Data Source=" + Chemin_du_fichier_BDD))
            {
                connexion.Open();
                string table = requete_select.Substring(requete_select.IndexOf(" FROM ", StringComparison.OrdinalIgnoreCase) + 6).Trim();
                List<string> colonnes;
                using (var lecteur = new SQLiteCommand(requete_select + " LIMIT 0", connexion).ExecuteReader())
                    colonnes = Enumerable.Range(0, lecteur.FieldCount).Select(lecteur.GetName).ToList();
                var commande = new SQLiteCommand("INSERT OR REPLACE INTO " + table + " (" + string.Join(", ", colonnes.Take(pvValeurs.Length)) + ") VALUES (" + string.Join(", ", pvValeurs.Select((v, i) => "@p" + i)) + ")", connexion);
                for (int i = 0; i < pvValeurs.Length; i++)
                    commande.Parameters.AddWithValue("@p" + i, pvValeurs[i]);
                commande.ExecuteNonQuery();
            }
        }

        public class C_Connexion_BDD
        {
            public string C_Nom_du_fichier_BDD;
        }
    }

    /// <summary>The account of the base: its login, and the login and password joined, which name its folder.</summary>
    public class C_Mdp_Virtualisation
    {
        public string Mdp_BrutEditable = "";

        public string Login_Editable => Torlavo.Preferences.mdl_GestionMDP.GetInformationMdpCourant().login;

        public string Login_Concatene => Login_Editable + "_" + Torlavo.Preferences.mdl_GestionMDP.GetInformationMdpCourant().password;
    }
}

namespace Torlavo.Environnement
{
    public static class C_Environnement
    {
        /// <summary>The folder of the virtualisation bases: TORLAVO/Virtualisation in the user's application data.</summary>
        public static string getString_Torlavo_9_Virtualisation =>
            Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TORLAVO", "Virtualisation") + Path.DirectorySeparatorChar;
    }
}

namespace Torlavo.Preferences
{
    public static class mdl_GestionMDP
    {
        /// <summary>The account in use: none until one is given.</summary>
        public static C_Information_Mdp Courant = new C_Information_Mdp();

        public static C_Information_Mdp GetInformationMdpCourant() => Courant;

        public class C_Information_Mdp
        {
            public string login = "";
            public string password = "";
        }
    }
}

namespace Torlavo.mDPE_2020_ADEME
{
    public static class Mdl_Main_2020_ADEME
    {
        /// <summary>No licence is ever granted here: the program runs as a demo.</summary>
        public static bool Is_in_mode_Demo => true;
    }
}
