/*
 * Gathers static entry points for dossier work. They cover launching mission and field parts,
 * sending and fetching dossiers through an exchange zone given by type, URL, reference and
 * password, importing XML exports, and packing or unpacking dossiers as zip files. Every member is
 * static, so no instance is needed, and the one shared value is Dernier_dossier_importe_ZE. The
 * XML-to-DataSet reader is the method whose body works on its arguments. As written, the other
 * methods ignore their arguments and either return a fixed true, 0 or null or do nothing.
 */
namespace Torlavo.Virtualisation
{
    using Torlavo.Controles;
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.Devices;
    using Newtonsoft.Json;
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Data.SQLite;
    using System.IO.Compression;
    using System.Net.NetworkInformation;
    using System.Runtime.InteropServices;
    using System.Web;
    using System.Windows.Forms;

    public class C_Fonction_Dossier_gestion_Co {
        /// <summary>
        /// Static, so there is one value for the whole process, shared by every caller; the static
        /// constructor sets it to 0 before any member of the class is first used.
        /// </summary>
        public static int Dernier_dossier_importe_ZE;

        static C_Fonction_Dossier_gestion_Co()
        {
            Dernier_dossier_importe_ZE = 0;
        }

        /// <summary>
        /// Because the Form parameter is ref, the method can replace the caller's Form variable as
        /// well as use the form; as written it returns true whatever wait_fermerture and
        /// txt_options hold.
        /// </summary>
        public static bool Lancer_Ordre_de_Mission_dossier(bool wait_fermerture, string txt_options, ref Form _Formulaire_appelant)
        {
            return true;
        }

        public static bool Lancer_Partie_terrain_dossier(bool wait_fermerture, string txt_options)
        {
            return true;
        }

        public static void Lancer_Partie_terrain_dossier_initialisation()
        {
        }

        public static void Interger_les_resultats_Amiante(int id_dossier)
        {
        }

        /// <summary>
        /// Overload for several dossier ids that returns nothing; a string array selects this one,
        /// while a single id string selects the int-returning overload below. The ref label string
        /// lets the method hand progress text back through the caller's own variable.
        /// </summary>
        public static void Zone_echange_Dossier_ExportWEB(string[] id_origine, bool service_technique, ref string lbl_etat_avancement_transmission_var, string Type_Zone_echange, string URL_Zone_echange, string Reference_Zone_echange, string Mot_de_passe_Zone_echange, bool Pas_de_message, bool LancementDirectSansHTTPSTransfert, bool Affichage_avancement, string raison_transfert)
        {
        }

        /// <summary>
        /// Returns null as written, so a caller reading the response must test for null first; the
        /// same holds for the two methods that follow.
        /// </summary>
        public static C_Reponse_transfert_Web Zone_echange_Dossier_Verif_Existance_Dossier(string num_dossier, string date_modification, string Type_Zone_echange, string URL_Zone_echange, string Reference_Zone_echange, string Mot_de_passe_Zone_echange, bool Pas_de_message)
        {
            return null;
        }

        public static C_Reponse_transfert_Web Zone_echange_Dossier_Verif_Existance_Dossier_ou_en_cours_envoie(string num_dossier, string date_modification, string Type_Zone_echange, string URL_Zone_echange, string Reference_Zone_echange, string Mot_de_passe_Zone_echange, bool Pas_de_message)
        {
            return null;
        }

        public static C_Reponse_transfert_Web Zone_echange_Dossier_Telecharger_details_Dossier(string Type_Zone_echange, string URL_Zone_echange, string Reference_Zone_echange, string Mot_de_passe_Zone_echange, bool uniquement_les_id, string date_modification, int filtre_int_date_min_RDV, bool Pas_de_message)
        {
            return null;
        }

        /// <summary>
        /// Single-id overload, picked when a plain string is passed; unlike the array form it
        /// returns an int, takes Max_zip_Size_Mo_moins_1_si_no_limite as an extra argument, and as
        /// written returns 0.
        /// </summary>
        public static int Zone_echange_Dossier_ExportWEB(string id_origine, bool service_technique, ref string lbl_etat_avancement_transmission_var, string Type_Zone_echange, string URL_Zone_echange, string Reference_Zone_echange, string Mot_de_passe_Zone_echange, int Max_zip_Size_Mo_moins_1_si_no_limite, bool Pas_de_message, bool LancementDirectSansHTTPSTransfert, bool Affichage_avancement, string raison_transfert)
        {
            return 0;
        }

        /// <summary>
        /// Private, so only code inside this class can call it; as written it returns null.
        /// </summary>
        private static string Zone_echange_Creation_Liste_Fichier_MD5(string Chemin_rep_a_scanner, bool Remplacer_AntiSlash_par_Slash)
        {
return null;
        }

        public static void Re_initialiser_date_modification_dossiers_TorlaVo_Cloud_tr(string base_origine, string id_origine, bool Forcer)
        {
                }

        public static void Zone_echange_Log_transmission_dossier(string id_origine, string Date_envoie)
        {
        }

        /// <summary>
        /// The attributes on messageErreur only add default-value metadata; because the parameter
        /// is ref, the method can write an error text back into the caller's variable.
        /// </summary>
        public static bool Zone_echange_Dossier_ImportWEB(string id_origine, string fichers_origine, string fichers_acces_relatif_origine, ref string lbl_etat_avancement_transmission_var, string Type_Zone_echange, string URL_Zone_echange, string Reference_Zone_echange, string Mot_de_passe_Zone_echange, bool Transfert_silencieux, string raison_transfert, [Optional, DefaultParameterValue("")] ref string messageErreur)
        {
            return true;
        }

        public static void Zone_echange_Cloud_Masquer_fichier(string _id_fichier, string nom_fichier, string Type_Zone_echange, string URL_Zone_echange, string Reference_Zone_echange, string Mot_de_passe_Zone_echange)
        {
        }

        public static void Zone_echange_Supprimer_fichier(string _id_fichier, string nom_fichier, string Type_Zone_echange, string URL_Zone_echange, string Reference_Zone_echange, string Mot_de_passe_Zone_echange)
        {
        }

        public static bool Import_Dossier_LICIELWEB_XML_traitement(string chemin_acces_fichier_XML, bool pas_de_message_d_erreures)
        {
                    return true;
        }

        public static bool Import_Dossier_LICIELWEB_XML_traitement_tr(string _Xml_Dossier, bool pas_de_message_d_erreures)
        {
return true;
        }

        public static bool Import_DossierLICIELCLOUD_XML_traitement(string chemin_acces_fichier_XML, bool pas_de_message_d_erreures)
        {
return true;
        }

        /// <summary>
        /// Loads the XML file at the given path into a new DataSet and returns it, trying two
        /// schema modes in turn.
        /// </summary>
        public static DataSet Import_Dossier_LICIELCLOUD_XML_to_Dataset(string chemin_acces_fichier_XML, bool pas_de_message_d_erreures)
        {
            DataSet set1 = new DataSet();
            try
            {
                // First attempt: InferSchema builds tables and columns from the elements it finds
                // and ignores any inline schema in the file.
                set1.ReadXml(chemin_acces_fichier_XML, XmlReadMode.InferSchema);
            }
            catch (Exception exception1)
            {
                // The text of the first exception is built and then discarded, so nothing records
                // why inference failed.
                exception1.ToString();
                // Second attempt: ReadSchema uses an inline XML schema when the file has one. If
                // this read also throws, for example because the path does not exist, the
                // exception leaves the method and no DataSet is returned.
                set1.ReadXml(chemin_acces_fichier_XML, XmlReadMode.ReadSchema);
            }
            return set1;
        }

        public static int Import_Dossier_LICIELCLOUD_XML_traitement_tr(string _Xml_Dossier, string Chemin_Base_de_donnee, string MDP_Base_de_donnee, bool pas_de_message_d_erreures)
        {
            return 0;
        }

        /// <summary>
        /// liste_fichiers_a_exclure defaults to null, so callers may leave it out.
        /// </summary>
        public static void Dossier_ExportZip(string Chemin_fichier_destination, string[] id_origine, bool Exportation, bool Preparation_Web, bool service_technique, ref string lbl_etat_avancement_transmission_var, string Type_Zone_echange, string URL_Zone_echange, string Reference_Zone_echange, string Mot_de_passe_Zone_echange, List<C_Fichier_Info> liste_fichiers_a_exclure = null)
        {
        }

        public static bool Dossier_ImportZip(string Chemin_fichier_source, bool Importation_LICIELWEB_XML, bool Importation_LICIELCLOUD_XML, ref string lbl_etat_avancement_transmission_var, string Type_Zone_echange, string URL_Zone_echange, string Reference_Zone_echange, string Mot_de_passe_Zone_echange, bool Transfert_silencieux, [Optional, DefaultParameterValue("")] ref string sMessageErreur)
        {
            return true;
        }

        public static bool Dossier_Transferer_Dossier_tr(string rep_base_origine, string id_origine, string rep_base_destination, bool Exportation, bool Preparation_Web, bool service_technique, bool Importation_LICIELWEB_XML, bool Importation_LICIELCLOUD_XML, string Type_Zone_echange, string URL_Zone_echange, string Reference_Zone_echange, string Mot_de_passe_Zone_echange, bool Transfert_silencieux, [Optional, DefaultParameterValue("")] ref string sMessageErreur)
        {
            return true;
        }

        /// <summary>
        /// fields_destination is passed by ref, so the method can replace the caller's DataTable;
        /// as written the int result is 0.
        /// </summary>
        public static int Dossier_Transferer_Dossier_tr_Insertion_Base_distante(string numero_dossier_origine, string adresse_source, string base_destination, bool pas_de_message_d_erreures, ref DataTable fields_destination, [Optional, DefaultParameterValue("")] ref string sMessageErreur)
        {
            return 0;
        }
}
}
