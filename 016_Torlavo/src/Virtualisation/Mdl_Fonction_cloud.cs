/*
 * Gathers cloud-related static helpers in a VB standard module. It holds one shared
 * cloud-parameters object. It offers a dossier download that reports through a ref error flag and
 * a ref list of dossiers that caused problems, takes both a web id and a local id, and records a
 * transfer reason. A second entry point realigns local dossier states from the web for a list of
 * C_Dossier_recalage_etat, optionally without messages. Two private helpers work on the same kinds
 * of input: one turns a details string into a string-to-string dictionary, and the other derives a
 * threshold date, as a string, from the dossier list.
 */
using Microsoft.VisualBasic;
using Newtonsoft.Json;
using System.Collections.Generic;
using System.Management;
using System.Reflection.Emit;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using VIBlend.Utilities;
using VIBlend.WinForms.Controls;
using Input_Conflit_Dossier;
using Torlavo.Controles;
using Torlavo.Controles.DataGridViewNotification;
using Torlavo.Controles.DatePickerTactile;
using Torlavo.Controles.MonthCalendarTactile;
using Torlavo.Logger.Service;
using Torlavo.Fonction_Communes.C_Fonction_Add_In;
using Torlavo.Fonction_Communes.C_Fonction_Div;
using Torlavo.Fonction_Communes.C_Fonction_Dossier;
using Torlavo.Fonction_Communes.C_Fonction_Factures;
using Torlavo.Fonction_Communes.C_Fonction_Message;
using Torlavo.Fonction_Communes.C_Fonction_Metier;
using Torlavo.Fonction_Communes.C_Fonction_OpenXML;
using Torlavo.Fonction_Communes.C_Fonction_Pref_Crypt;
using Torlavo.Fonction_Communes.C_Fonction_string;
using Torlavo.Fonction_Communes.C_Fonction_wb_O_DataGrid;
using Torlavo.Fonction_Communes.C_jours_feries;
using Torlavo.Fonction_Communes.C_Lancer_Appli_Externe;
using static Torlavo.Fonction_Communes.C_Langues_Logiciel;
using Torlavo.Fonction_Communes.C_TorlaVoNet;
using Torlavo.Fonction_Communes.C_Masquage;
using Torlavo.Fonction_Communes.C_Masquage_Puissance;
using Torlavo.Fonction_Communes.C_Masquage_Puissance3;
using Torlavo.Fonction_Communes.C_Prevision;
using Torlavo.Fonction_Communes.C_Recupdossier;
using Torlavo.Fonction_Communes.C_TooltipPerso;
using RalsaLin.Dao;
using Torlavo.Rapports.C_Fonction_Rapport;
using Torlavo.Fonction_Communes.C_TaskBar;
using Torlavo.Fonction_Communes.C_Trad_C_Liste_Operateurs_DPE_AMIANTE;
using Torlavo.ISuperDV2016;
using Torlavo.FonctionCrypt_V2;
using Torlavo.ISuperDV2016.C_Recherche_multiric;
using Torlavo.ISuperDV2016.Gestion_M1179;
using Torlavo.ISuperDV2016.Mod_WEBPORTAIL_V1;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_Communes.C_Vars_Div;
using Torlavo.Fonction_Communes.C_Synchro_Message;
using Torlavo.FonctionCrypt;
using Torlavo.ISuperDV2016.Envoyer_des_dossiers_vers_le_WEB.Q_Version;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// StandardModule marks this sealed class as a VB module, so Visual Basic callers can use its
    /// static members without prefixing the module name.
    /// </summary>
    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    public sealed class Mdl_Fonction_cloud
    {
        /// <summary>
        /// Created once when the type is initialised and shared by every caller in the process. It
        /// is a public field, so any code may modify it or replace it with another instance.
        /// </summary>
        public static C_Parametres_Cloud Parametres_Cloud = new C_Parametres_Cloud();

        /// <summary>
        /// Both ref parameters write back to the caller: the error flag can be set, and the list
        /// can be filled or replaced with a new list. The caller should pass variables it will
        /// inspect afterwards.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Cloud_DownLoad_dossier_TR(ref bool _presence_erreur_dossier,
            
            string _id_a_traiter_web,
            string _id_a_traiter_local,

            string _etat_clos_a_traiter_local,
            ref List<string> _liste_des_dossier_posant_pb_au_telechargement,
            string raison_transfert)
        {
            return true;
        }

        /// <summary>
        /// pasDeMessage chooses whether the realignment runs silently. The list holds the dossiers
        /// whose state is compared against the web.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void RecalerDossiersEtatDepuisWeb(List<C_Dossier_recalage_etat> dossiers, bool pasDeMessage)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static Dictionary<string, string> ParserLotDossierEtat(string details)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string CalculerDateSeuil(List<C_Dossier_recalage_etat> dossiers)
        {
            return null;
        }
    }
}
