using RalsaLin.DAO;

using Microsoft.Extensions.Logging;
using Serilog;

using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Diagnostics.Eventing.Reader;

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic.ApplicationServices;

using static Microsoft.VisualBasic.Conversion;
using static Microsoft.VisualBasic.Interaction;




namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// Module shared by the whole program: every member is static and reached without an instance,
    /// so any state here is global and kept for the whole process.
    /// </summary>
    [StandardModule]
    public sealed class Mdl_Debug
    {
         /// <summary>
         /// Backing value of DEV_REP_DIAG_DEFAUT(); empty means the executable's folder.
         /// </summary>
         static string _DEV_REP_DIAG_DEFAUT = "";
        
        /// <summary>
        /// plus simple de passer par une variable booléenne que de faire un si différent dans le VBNet
        /// </summary>
        internal static bool Variable_toujours_false = false;
        /// <summary>
        /// Public mutable flag: any caller can set it, and nothing in this module reads it back.
        /// </summary>
        public static bool Stopper_Application = false;
        public static bool _ModeDebugActive = false;
        /// <summary>
        /// Defaults to false and nothing in this module changes it, so it stays false unless
        /// another caller sets it.
        /// </summary>
        internal static bool _ModeDebugActive_avec_resume_next = false;
        /// <summary>
        /// Answer slots for input dialogs; callers read them after a dialog closes, so a value may
        /// be left over from an earlier dialog.
        /// </summary>
        public static string reponse_input_box;
        public static string reponse2_input_box;
        public static bool reponse3_input_chk = false;
        public static Color reponse_input_box_color;
        public static Color reponse_input_box_color_fond;
        public static int reponse_input_box_HatchStyle;
        public static object reponse_fenetre_temp = null;


        /// <summary>
        /// Created once and never replaced here, so callers can add to it without a null check.
        /// </summary>
        internal static List<string> _liste_erreurs_hors_mode_debug = new List<string>();

        /// <summary>
        /// Both start null; test for null before drawing with them.
        /// </summary>
        internal static PictureBox DEV_PictureBox = null;
        internal static Graphics DEV_Graphical = null;
        #region DEV_CHOIX_VARIABLES

        // profondeur de la recherche de la mise a jour recursive :
        private static int _Debug_profondeur_recherche = 4;

        // Verification que le NAS est bien alimenté :
        private static double _date_derniere_verification = 0;
        /// <summary>
        /// Each date/result pair works as one cache entry: the double holds when the check ran and
        /// the bool holds its outcome, so update them together.
        /// </summary>
        private static bool _resultat_derniere_verification = false;

        // Verification que le Serveur OVH est bien alimentée :
        private static double _date_derniere_verification_OVH = 0;
        private static bool _resultat_derniere_verification_OVH = false;

        // Verification que le Serveur OVH est bien alimentée (sans thread):
        private static double _date_derniere_verification_OVH_lancement_sans_thread = 0;
        private static bool _resultat_derniere_verification_OVH_lancement_sans_thread = false;

        private static double _date_derniere_verification_OVH_PDF_TORLAVO = 0;
        private static bool _resultat_derniere_verification_OVH_PDF_TORLAVO = false;

        // Verification que le Serveur TORSATRO est bien alimenté :
        private static double _date_derniere_verification_OVH_Torsatro = 0;
        private static bool _resultat_derniere_verification_OVH_Torsatro = false;

        private static double _date_derniere_verification_Pour_Zone_echange_Service_technique = 0;
        private static bool _resultat_derniere_verification_Pour_Zone_echange_Service_technique = false;
        #endregion

        #region DEBUG AU DEMARRAGE

        /// <summary>
        /// NoInlining keeps this method as its own call frame, so stack traces and callers bind to
        /// it as written.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void GestionDebug_au_demarrage(string[] arg)
        {
        }

        #endregion
        #region Fonction Debug público

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void _Frm_KeyDown_Debug(object sender, KeyEventArgs e)
        {
        }


        #endregion
        #region REPERTOIRES DE PROGRAMMATION POUR DEBUG

        /// <summary>
        /// The data folder used in programming (debug) mode, ending with its separator.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string DEV_REP_DIAG_DEFAUT()
        {
            if (_DEV_REP_DIAG_DEFAUT != "")
                return _DEV_REP_DIAG_DEFAUT;
            return Mdl_Operations_Fichiers.Selectionner_repertoire_d_un_fichier(Application.ExecutablePath);
        }

        #endregion

        #region DEPLACE METHODE DE CONFIGURATION SERVEUR DEV OVH

        /// <summary>
        /// Returns 0, not the stored depth of 4, so a recursive search driven by it does not go
        /// down any levels.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int Debug_profondeur_recherche_get()
        {
            return 0;
        }

        /// <summary>
        /// True when the program runs under a debugger (programming mode).
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Mode_Programmation_Debug()
        {
            return Debugger.IsAttached;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Mode_Programmation_CLOUD_Backup()
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Forcer_Mode_Programmation_Serveur_OVH()
        {
        }

        /// <summary>
        /// Always true and the Forcer_ counterpart does nothing, so forcing changes nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Mode_Programmation_Serveur_OVH()
        {
            return true;
        }

        #region FONCTION LANCEMENT_SANS_THREAD

        // idem Mode_Programmation_Serveur_OVH sauf que pour le lancement_sans_thread
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Forcer_Mode_Programmation_Serveur_OVH_lancement_sans_thread()
        {
        }

        // idem Mode_Programmation_Serveur_OVH sauf que pour le lancement_sans_thread
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Mode_Programmation_Serveur_OVH_lancement_sans_thread()
        {
            return true;
        }
        #endregion

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Forcer_Mode_Programmation_Serveur_OVH_PDF_TORLAVO()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Mode_Programmation_Serveur_OVH_PDF_TORLAVO()
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Forcer_Mode_Programmation_Serveur_OVH_Torsatro()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Mode_Programmation_Serveur_OVH_Torsatro()
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Mode_Programmation_Debug_Pour_Zone_echange_Service_technique()
        {
            return true;
        }

        #endregion
        #region REALISER UN RESUME NEXT SANS ENTRER DANS LE DEBUG

        /// <summary>
        /// Empty: calling it has no effect on error flow.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void realiser_un_resume_next()
        {

        }

        #endregion

        #region DEPLACE

        #region ERREURS


        #region Zone_form_de_sortie_des_message_erreurs  VBNet != AppBrd
        /// <summary>
        /// Logs the message and shows it in a message box; returns the user's answer.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static DialogResult Message_information(
            string _Message_a_montrer
            , string Titre = ""
            , MessageBoxButtons _MessageBoxButtons = MessageBoxButtons.OK
            , MessageBoxIcon _MessageBoxIcon = MessageBoxIcon.Information
            , MessageBoxDefaultButton _MessageBoxDefaultButton = MessageBoxDefaultButton.Button1
            , int _MessageBoxTimout = 0
            , int Additionnal_Width_Manuel = 0
            , string Titre_Btn1 = ""
            , string Titre_Btn2 = ""
            , string Titre_Btn3 = ""
            )
        {
            SerilogBootstrapper.LogInformation(_Message_a_montrer, Titre, _MessageBoxButtons, _MessageBoxIcon);
            return MessageBox.Show(_Message_a_montrer, Titre, _MessageBoxButtons, _MessageBoxIcon, _MessageBoxDefaultButton);
        }

        #endregion


        #endregion
        #endregion


        // ERREUR LIEE AU DEBUG  DPE  ERREUR LIEE AU DEBUG  DPE  ERREUR LIEE AU DEBUG  DPE 
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Message_erreur(string _Message_a_montrer, Exception _ex = null, int _Niveau = 0, bool _afficher_message_erreur = false, string _Message_Client = "", bool _resume_next = false, bool _pas_de_recherche_histoique = false, bool Pas_de_tracage_Internet = false, TypeErreur ErreurType = TypeErreur.NErreurs)
        {
            // The error is kept in the debug list and written to the log; it is shown only when
            // asked, the client's wording first. The result tells the caller to resume next.
            string historique = _pas_de_recherche_histoique ? "" : Environment.StackTrace;
            C_Debug_liste_erreur_add(Pas_de_tracage_Internet, new C_Erreur_VBNet(_Niveau, Nom_logiciel(), _Message_a_montrer, _ex == null ? "" : _ex.ToString(), _Message_Client, historique, 0));
            SerilogBootstrapper.LogErreur(_Message_a_montrer, _ex, _Niveau, Nom_logiciel(), _Message_Client, ErreurType.ToString(), Pas_de_tracage_Internet);
            if (_afficher_message_erreur)
                MessageBox.Show(_Message_Client != "" ? _Message_Client : _Message_a_montrer, "", MessageBoxButtons.OK, MessageBoxIcon.Error);
            return _resume_next;
        }

        /// <summary>The name of the running program (its executable's name), for the error records.</summary>
        private static string Nom_logiciel()
        {
            return Mdl_Operations_Fichiers.Selectionner_fichier_nom_sans_extension(Application.ExecutablePath);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Ajouter_log_dans_fichier_mode_debug_txt(string Texte_a_ajouter)
        {
            SerilogBootstrapper.LogDebugTxt(Texte_a_ajouter);
        }

        #region DEBUG_LIGNE_RAJOUT

        /// <summary>
        /// Keeps the error in the debug window's list; outside debug mode its text also goes to
        /// _liste_erreurs_hors_mode_debug.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void C_Debug_liste_erreur_add(bool Pas_de_tracage_Internet, C_Erreur_VBNet _C_Erreur_VBNet)
        {
            C_Debug.liste_erreur.Add(_C_Erreur_VBNet);
            if (!_ModeDebugActive)
                _liste_erreurs_hors_mode_debug.Add(_C_Erreur_VBNet.Erreur_Torlavo);
        }
        #endregion


        #region Creer_Detrompeur_VBNet_Vers_AppBrd

        /// <summary>
        /// Returns null; guard before using the result as a string.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string creer_detrompeur(C_Erreur_VBNet _C_Erreur_VBNet)
        {
            return null;
        }

        #endregion

        #region Get_Erreur_Debug


        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Get_Erreur_Debug()
        {
            return null;
        }
        #endregion

        /// <summary>
        /// The explicit values matter when the enum is stored or compared as an integer: NErreurs
        /// is 0 and is the default for Message_erreur.
        /// </summary>
        public enum TypeErreur
        {
            NAnalyse = 1
            , NErreurs = 0
        }
    }
}
