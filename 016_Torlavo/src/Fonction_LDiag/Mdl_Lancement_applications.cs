/*
 * Gathers launchers for helper programs, image tools, mail and appointment creation, printing,
 * data conversions, file transfers and admin tools. None of these bodies starts a process or
 * touches a file. Void launchers return at once, bool launchers report true, and
 * Lancer_Recuperation_Mission_XML_From_MDB_Centrale returns null. As a result, the
 * wait_fermerture, _reduit and option arguments change nothing.
 */
using System;
using System.Collections.Generic;
using System.Management;
using System.Security.Policy;
using System.Windows.Forms;
using Light;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Diagnostics;
using Microsoft.Win32;
using Microsoft.SqlServer.Server;
using Torlavo.Fonction_Communes;
using Process = System.Diagnostics.Process;
using System.Runtime.CompilerServices;
using System.Security.RightsManagement;
using MySql.Data.MySqlClient;

namespace Torlavo.Fonction_LDiag
{
    [StandardModule]
    public sealed class Mdl_Lancement_applications
    {
        /// <summary>
        /// Internal text visible across the assembly. Ajouter_un_log_execution leaves it as it is.
        /// </summary>
        internal static string log_execution = "";

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Lancer_logiciel_ZalmeRix(bool _reduit)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Lancer_logiciel_LicIA()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Mode_TORLAVO_Pas_de_transfert()
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Lancer_logiciel_MelviTec(bool _reduit)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Lancer_Compression_des_images_dans_un_repertoire(string repertoire_a_traiter, bool wait_fermerture)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Lancer_Edition_des_images_dans_un_repertoire(string chemin_a_traiter, bool wait_fermerture, bool is_plan)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_Envoie_mail_Outlook(string e_mail_to_separes_par_pt_virgules, string sujet, string body, List<string> ListePiecesJointes)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_Creer_Render_vous_outlook(string Localisation, string Tache, string Destinataire_nom, DateTime _date_depart, int duree, string Notes)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Lancer_impression_Pagination(string _fichier, bool wait_fermerture)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Lancer_impression_transformation_pdf(string[] listes_modeles, bool Ajouter_PDF_Basse_Qualite, bool wait_fermerture)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_Torlavo_Importation_Dossiers(bool wait_fermerture, string txt_Type_de_Licence, string type_societe)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_logiciel_Torlavo_Synchro_LICIELWEB(bool _reduit)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Ajouter_un_log_execution(string _log, string erreur, int gravite, string _texte1 = "", string _texte2 = "")
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_Torlavo_Operation_Dossiers(bool wait_fermerture, string txt_options, string type_societe)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_Ordre_de_Mission_dossier_tr(bool wait_fermerture, string txt_options, ref Form _Formulaire_appelant)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_Partie_terrain_dossier_tr(bool wait_fermerture, string txt_options)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_DPE_directe(string repertoire_dossier, bool wait_fermerture, string _para, string txt_options)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_ConversionMDB_To_XML_DATADLL_Clients(bool wait_fermerture, string txt_options)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_ConversionMDB_To_XML_DATADLL_BaseCentrale(bool wait_fermerture, string txt_options, string Rep_base_centrale_a_traiter)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_ConversionBase_Centrale_Extraire_Conclusions(bool wait_fermerture, string txt_options, string Rep_base_centrale_a_traiter)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_ConversionBase_Centrale_Extraire_AdressWeb(bool wait_fermerture, string txt_options, string Rep_base_centrale_a_traiter)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_ConversionMDB_To_XML_Partie_terrain_ERNMT(bool wait_fermerture, string txt_options, string Chemin_dossier_MDB_a_traiter)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_ConversionMDB_To_XML_Partie_terrain_dossier(bool wait_fermerture, string txt_options, string Chemin_dossier_MDB_a_traiter)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_ConversionPartie_terrain_dossier_XML_To_MDB_Centrale(bool wait_fermerture, string txt_options)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_Envoyer_Dossier_Terrain(bool wait_fermerture, string txt_options)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Lancer_Recuperation_Mission_XML_From_MDB_Centrale(string id_dossier, string txt_options)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Lancer_logiciel_Torlavo_CLOUD_API(string Chemin_logiciel, string _Xml_Donnes_lancement_logiciel, string txt_options, bool _reduit)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_Viewer3D(bool wait_fermerture, string txt_options)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_Viewer3D_CPP(bool wait_fermerture, string txt_options)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_ENVOIE_ADEME(bool wait_fermerture, string txt_options)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_impression_sur_le_dossier(ref C_Modeles[] listes_modeles, bool wait_fermerture, bool fermer_document_apres, string txt_options)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Lancer_impression_directe(ref C_Modeles[] listes_modeles, string _chemin_fichier_xml, bool wait_fermerture, bool fermer_document_apres, string txt_options)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Lancer_Outil_de_champs_de_publipostage()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Lancer_logiciel_Transfert_HTTPS(bool Telechargement_if_not_existe = true, bool Mode_Reduit = true, bool Pas_en_tread = false)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Lancer_logiciel_Transfert_HTTPS_tr(bool Telechargement_if_not_existe = true, bool Mode_Reduit = true)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Lancer_Outil_User_Permissions()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Lancer_Outil_Recherche_Dossier()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Lancer_Outil_EXE_Admin(string _shell, string _parametres)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Verifier_presence_composants_WebBrowser(string _Repertoire)
        {
        }
    }
}
