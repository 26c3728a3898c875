/*
 * Keeps a shared static list of C_Certificats records and two static strings, and offers static
 * methods that each return a fixed result without reading their arguments. The bool methods give
 * true, the string and C_Certificats methods give null, Tester_Certificat_A_Jour gives 0, and the
 * void methods return at once. No call order is required, because no method reads or writes the
 * shared fields.
 */
using Microsoft.VisualBasic;
using Serilog;
using Newtonsoft.Json;
using System.Windows.Forms;
using  Torlavo.Fonction_LDiag;

namespace Torlavo.Fonction_LDiag
{
    public class C_Certificats_Impression
    {


        /// <summary>
        /// Private and never assigned in this class, so it holds null.
        /// </summary>
        private static string MDP_Certificats_LCIEL;
        public static string Phrase_non_dispo_Certificat;

        /// <summary>
        /// Plain record of five public string fields, all null until a caller sets them.
        /// Lire_Certificat and Lire_Certificat_dans_le_zip return null rather than an instance.
        /// </summary>
        public class C_Certificats
        {
            public string Nom;
            public string rep;
            public string serie;
            public string id_marie;
            public string repertoire_absolu_rep;
        }

        /// <summary>
        /// Created empty when the class is first used and shared by every caller. List&lt;T&gt; is
        /// not thread-safe, so concurrent writers need their own locking.
        /// </summary>
        public static System.Collections.Generic.List<C_Certificats> liste_des_certificats = new System.Collections.Generic.List<C_Certificats>();

        public static string MDP_Word_TORLAVO()
            {
                return default;
        }

        public static bool Tester_Imoprtation_Certificats_impression_autorises()
            {
                return true;
        }

        public static void Supprimer_Certificat_Rechercher( string _rep_dossier_client )
        {
        }

        public static void Notices()
        {
        }

        /// <summary>
        /// Returns true and leaves the ref form argument pointing at the same form.
        /// </summary>
        public static bool Ajouter_Certificat_Rechercher( string _rep_dossier_client, ref  System.Windows.Forms.Form _formulaire_parent )
            {
                return true;
        }



        public static bool Importer_parametres_Cerificat_sur_internet( bool Mode_silence, string _id_societe_certificat, string destination_fichier_de_sauvegarde_des_parametre )
            {
                return true;
        }


        public static string Get_Certificat_Impression_dune_societe_Modeles( string _rep_dossier_client, string nom_entreprise_recherchee )
            {
                return default;
        }

        public static bool Activer_Certificat_Impression_dune_societe_avec_verification( string _rep_dossier_client, string nom_entreprise_recherchee, bool avec_messages_informations )
            {
                return true;
        }


       public static bool Tester_Certificat_Impression_dune_societe_autorise( string Chemin_fichier_certificat )
            {
                return true;
        }



        public static void Actualiser_liste_des_Certificats( string _rep_dossier_client )
        {
        }

        public static C_Certificats Lire_Certificat_dans_le_zip( string Chemin_fichier_certificat_zip )
        {
          return default;
        }

        public static C_Certificats Lire_Certificat( string Chemin_fichier_certificat )
        {
           return default;
        }

        public static string Creation_Fichier_parametres_LD_Certificat_impression( string Rep_Base_donnees_centrales, bool Message_pour_affichager_des_details )
            {
                return default;
        }

        /// <summary>
        /// Returns 0 whatever the folder or flags.
        /// </summary>
        public static int Tester_Certificat_A_Jour( string _rep_dossier_client, bool Mode_silence, bool Mettre_a_jour_si_necessaire )
            {
                return default;
        }

        public static bool Importer_parametres_LD_Certificat_impression( string Chemin_fichier_certificat )
            {
                return true;
        }


        public static bool Appliquer_parametres_LD_Certificat_impression( string Chemin_fichier_certificat )
            {
                return true;
        }

    }
}
