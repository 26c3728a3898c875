/*
 * Collects static TorlavoCloud operations in a VB standard module. It covers checking and changing
 * the admin password, adding and placing appointments in the agenda, and listing or adding agenda
 * users. It also tests whether SMS is allowed and sends SMS, checks that a dossier is the latest
 * cloud version, rewrites cloud and extranet transition text, and fills the address book and rates
 * from cloud V2. Two public static fields, with no locking, keep the last successful admin
 * password check and its value for use across calls. Many operations come in pairs, where a _tr
 * variant sits next to a user-facing one.
 */
using Microsoft.VisualBasic;
using MySql.Data.MySqlClient;
using Newtonsoft.Json;
using System.Collections.Generic;
using System.Management;
using System.Net.Http;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using VIBlend.WinForms.Controls;
using Input_Conflit_Dossier;
using Torlavo.Controles;
using Torlavo.Controles.DataGridViewNotification;
using Torlavo.Controles.DatePickerTactile;
using Torlavo.Controles.MonthCalendarTactile;
using Torlavo.Logger.Service;
using Torlavo.Fonction_Communes.C_Excel;
using Torlavo.Fonction_Communes.C_Fonction_Add_In;
using Torlavo.Fonction_Communes.C_Fonction_Agenda;
using Torlavo.Fonction_Communes.C_Fonction_Arrondi;
using Torlavo.Fonction_Communes.C_Fonction_Calcul_Performance_Batiment;
using Torlavo.Fonction_Communes.C_Fonction_Delete_Dossier_Signe_ou_dans_cloud;
using Torlavo.Fonction_Communes.C_Fonction_Div;
using Torlavo.Fonction_Communes.C_Fonction_Dossier;
using Torlavo.Fonction_Communes.C_Fonction_Excel;
using Torlavo.Fonction_Communes.C_Fonction_Export_excel;
using Torlavo.Fonction_Communes.C_Fonction_Factures;
using Torlavo.Fonction_Communes.C_Fonction_Import_csv;
using Torlavo.Fonction_Communes.C_Fonction_Import_Excel;
using Torlavo.Fonction_Communes.C_Fonction_Ini;
using Torlavo.Fonction_Communes.C_Fonction_MaJ_Base_Installation;
using Torlavo.Fonction_Communes.C_Fonction_Message;
using Torlavo.Fonction_Communes.C_Fonction_Metier;
using Torlavo.Fonction_Communes.C_Fonction_OpenXML;
using Torlavo.Fonction_Communes.C_Fonction_Pref_Crypt;
using Torlavo.Fonction_Communes.C_Fonction_Prevision_Etat_Paiement;
using Torlavo.Fonction_Communes.C_Fonction_string;
using Torlavo.Fonction_Communes.C_Fonction_wb_O_DataGrid;
using Torlavo.Fonction_Communes.C_jours_feries;
using Torlavo.Fonction_Communes.C_Lancer_Appli_Externe;
using static Torlavo.Fonction_Communes.C_Langues_Logiciel;
using Torlavo.Fonction_Communes.C_TorlaVoNet;
using Torlavo.Fonction_Communes.C_Masquage;
using Torlavo.Fonction_Communes.C_Masquage_Puissance;
using Torlavo.Fonction_Communes.C_Masquage_Puissance3;
using Torlavo.Fonction_Communes.C_Mod_SAP_Perfodpe_V1;
using Torlavo.Fonction_Communes.C_Multi_Dossiers;
using Torlavo.Fonction_Communes.C_Prevision;
using Torlavo.Fonction_Communes.C_Recupdossier;
using Torlavo.Fonction_Communes.C_Rib;
using Torlavo.Fonction_Communes.C_Rib_instance;
using Torlavo.Fonction_Communes.C_TooltipPerso;
using RalsaLin.Dao;
using RalsaLin.Dao.C_RensanorV3;
using Torlavo.Rapports.C_Fonction_Rapport;
using Torlavo.Rapports.ViewerRapport;
using Torlavo.Fonction_Communes.C_TaskBar;
using Torlavo.Fonction_Communes.C_Trad_C_Liste_Operateurs_DPE_AMIANTE;
using Torlavo.ISuperDV2016;
using Torlavo.FonctionCrypt_V2;
using Torlavo.ISuperDV2016.C_Recherche_multiric;
using Torlavo.ISuperDV2016.Gestion_M1179;
using Torlavo.ISuperDV2016.Mod_ANOMALIE_TRANSFERT_V1;
using Torlavo.ISuperDV2016.Mod_ENVOYER_des_dossiers_STRUCTURE_V1;
using Torlavo.ISuperDV2016.Mod_WEBPORTAIL_V1;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_Communes.C_Synchro_Message;
using Torlavo.Fonction_Communes.Mdl_Vars_Divs;
using Torlavo.FonctionCrypt;
using Torlavo.ISuperDV2016.Envoyer_des_dossiers_vers_le_WEB.Q_Version;

namespace Torlavo.Virtualisation
{
    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    public sealed class Mdl_TorlavoCloud
    {
        /// <summary>
        /// Process-wide state shared by every caller, with no locking. It starts at 9999d and is
        /// paired with the password string field below.
        /// </summary>
        public static double TORLAVOCloud_Verifier_mot_de_passe_admin_derniere_validation_ok = 9999d;
        public static string TORLAVOCloud_Verifier_mot_de_passe_admin_derniere_validation_ok_MDP = "";

        /// <summary>
        /// The two ref parameters are outputs: one reports that the password was wrong and the
        /// other carries the password that passed. Forcer_Requete_Web, Pas_de_message_erreur and
        /// _verif_silence are flags that control the web query and the messages.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool TORLAVOCloud_Verifier_mot_de_passe_admin(bool Forcer_Requete_Web, bool Pas_de_message_erreur, ref bool _Mot_de_passe_FAUX, ref string _Mot_de_passe_AdminOK, bool _verif_silence)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void TORLAVOCloud_Changer_mot_de_passe_admin()
        {
        }

        /// <summary>
        /// Takes the new appointment by ref and also returns a C_Agenda, so the caller's variable
        /// and the return value can both carry the result.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static C_Agenda TORLAVOCloud_OpenAjouterRendez_Vous(ref C_Agenda _nouveau_rendez_vous)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static C_Agenda TORLAVOCloud_AjouterRendezVous_tr(ref C_Agenda _nouveau_rendez_vous)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool TORLAVOCloud_Tester_si_Autorise_SMS()
        {
            return true;
        }

        /// <summary>
        /// The optional parameters default to an empty string, so a call can pass only the number.
        /// C# bakes these defaults into each call site, so changing them requires recompiling
        /// callers.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void TORLAVOCloud_Envoyer_SMS(string _numero, string _SMS = "", string _fichier = "")
        {
        }

        /// <summary>
        /// Parameter order differs from TORLAVOCloud_Envoyer_SMS: here the file path comes before
        /// the message. A bool result is returned instead of void.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool TORLAVOCloud_Envoyer_SMS_tr(string _numero, string _chemin_fichier, string _message)
        {
            return true;
        }

        /// <summary>
        /// Places the appointment taken by ref for the given dossier data and reports the outcome
        /// as a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool TORLAVOCloud_Ouvrir_Agenda_Pour_placer_RDV(ref C_Agenda _nouveau_rendez_vous, C_Donnees_Dossier _mission)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void TORLAVOCloud_Ouvrir_Agenda()
        {
        }

        /// <summary>
        /// Looks up appointment information by dossier number and returns it as a string.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string TORLAVOCloud_Agenda_Recuperer_info_RDV(string _num_dossier)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void TORLAVOCloud_Add_User_Agenda()
        {
        }

        /// <summary>
        /// The operator list is passed by ref, so the method may fill it or swap in a new list that
        /// the caller then sees.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void TORLAVOCloud_Lister_User_Agenda(ref List<C_Liste_Operateur_WEB> _liste_OperateursWeb)
        {
        }

        /// <summary>
        /// State, dossier number and modification date all arrive as strings. Pas_de_message
        /// selects whether a mismatch is reported to the user.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Tester_si_derniere_version_cloud(string etat_licielweb, string Num_dossier, string date_modification, bool Pas_de_message)
        {
            return true;
        }

        /// <summary>
        /// Three text-rewriting helpers take a string and return a string: cloud transition,
        /// extranet transition, and a simple cloud transition.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Remplacer_Cloud_Transition(string _texte)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Remplacer_Extranet_Transition(string _texte)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Remplacer_Cloud_Transition_Simple(string _texte)
        {
            return null;
        }

        /// <summary>
        /// Both cloud V2 initialisers, for the address book and for rates, report success as a
        /// bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool InitialiserCarnetAdresseFromCLOUDV2()
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool InitialiserTarifsFromCLOUDV2()
        {
            return true;
        }

        /// <summary>
        /// Fetches dossiers from TorlavoCloud for a local dossier id. The transfer reason is passed
        /// along, and Pas_de_message can suppress user messages.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Recuperation_Dossiers_TORLAVO_Cloud(string Id_dossier_local, bool Pas_de_message, string raison_transfert)
        {
            return true;
        }
    }
}
