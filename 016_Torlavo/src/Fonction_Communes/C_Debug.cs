/*
 * Keeps the debug windows and a shared in-memory list of C_Erreur_VBNet errors, and turns that
 * list into tab-separated text. Sauvegarder_les_log_d_erreur appends the text to a daily file
 * under SerilogBootstrapper.LogFolder, and Copier_les_log_d_erreur_dans_le_press_papier puts it on
 * the clipboard. Both go through Texte_des_erreurs, so they write the same line format.
 * AfficherFormulaireDebug_direct calls EnsureFrmDebug first, so a closed debug form is rebuilt
 * before it is refreshed and shown.
 */
using Torlavo.Export_Excel;

using Torlavo.Fonction_Communes;

using Torlavo.Fonction_Up_Date;



using System;

using System.Collections.Generic;

using System.Diagnostics;



using System.IO.Compression;


using System.Runtime.CompilerServices;

using System.Security.Cryptography;



using System.Web;

using System.Windows.Forms;



using Torlavo.Controles;

using static System.Windows.Forms.VisualStyles.VisualStyleElement.TrackBar;

using static Mdl_Authentification;

using static Mdl_Erreur_Detrompeur;

using static System.Windows.Forms.VisualStyles.VisualStyleElement;

using Microsoft.VisualBasic.Devices;

using Microsoft.Web.WebView2.Core;

using Microsoft.VisualBasic.CompilerServices;

using static Torlavo.Fonction_Communes.Mdl_Debug;

using static Torlavo.Controles.Tools;

using Microsoft.VisualBasic.Logging;





namespace Torlavo.Fonction_Communes

{
    public class  C_Debug

    {

        /// <summary>
        /// One shared debug form for the whole program; EnsureFrmDebug replaces it when it is null
        /// or disposed, so code that uses it should call that method first.
        /// </summary>
        internal static Frm_Debug Frm_Assisance_Debug;

        internal static Frm_Creation_Classes Frm_Creation_Classes_Debug;

        internal static Frm_Performance Frm_Assisance_Performance;

        public static Object Frm_Assisance_Depanage;



        /// <summary>
        /// Errors kept for the run. Nothing in this class removes entries, so each save writes
        /// every error held so far, not only the ones added since the last save.
        /// </summary>
        internal static List<C_Erreur_VBNet> liste_erreur = new List<C_Erreur_VBNet>();

        internal static List<string> liste_erreur_detrompeur = new List<string>();





        //---------------------------------------------------------------
        //---------------------------------------------------------------

        #region Gestion du Formulaire.



        private static bool touche_ctrl_validee = false; //Le touche Ctrl est validee.

        private static bool touche_l_validee = false; //La touche l est validee.

        private static bool ecriture_en_cours = false; // écriture des log dans un fichier en cours.



        static Microsoft.VisualBasic.Devices.Clock ClockDevice = null;



        /// <summary>
        /// Creates the debug window when none is open.
        /// </summary>
        internal static void EnsureFrmDebug()

        {
            // IsDisposed covers a window the user has closed: a closed form that was opened with
            // Show is disposed, and showing it again would throw ObjectDisposedException, so a
            // fresh form is made instead.
            if (Frm_Assisance_Debug == null || Frm_Assisance_Debug.IsDisposed)
                Frm_Assisance_Debug = new Frm_Debug();
        }



        public static void Frm_Assisance_Debug_TopMost(bool TopMost_Desire)

        {

        }





        public static void AfficherFormulaireDebug_direct(string Code_lancement, bool _Toutes_erreures = false)

        {
            EnsureFrmDebug();
            // Actualiser runs before Show so the window has current content when it appears; on a
            // form that is already open, the same call updates it in place.
            Frm_Assisance_Debug.Actualiser(_Toutes_erreures);
            Frm_Assisance_Debug.Show();
        }





        public static void Gestion_Formulaire_Touches_Clavier_tr(int ValeurTouche)

        {

        }



        internal static void ModeDebugActive(bool Actif)

        {

        }









        internal static string Historique_des_appels_de_la_fonction(int Profondeur_recherche)



        {

            return null;

        }



        internal static bool VerifierAfficherTexteDebug(double Niveau, double niveauDemande, Mdl_Debug.TypeErreur ErreurType, bool ErreurTypeProgrammation)





        {

            return true;

        }





        public static void Afficher_details_classe(string nom_variable, object variable_donnees_class_a_lister, System.Type classType)

        {

        }



        #endregion Gestion du Formulaire.



        #region Gestion des différent log (transfert , Facturation , Erreur)



        //---------------------------------------------------------------



        public static void Log_transfert(string Variable_a_enregistrer)

        {

        }



        public static void Log_Facturation(string Variable_a_enregistrer)

        {

        }



        public static void Log_Facturation_Compta(string Chemin_Fichier, string Variable_a_enregistrer)

        {

        }



        internal static void Verifier_si_log_a__sauvegarder()

        {

        }



        public static void Sauvegarder_les_log_d_erreur()

        {
            // Returns without touching the disk when there is nothing to write or no log folder
            // has been set.
            if (liste_erreur.Count == 0 || SerilogBootstrapper.LogFolder == null)
                return;
            // The yyyyMMdd pattern gives one file a day, named erreurs_ followed by eight digits
            // for year, month and day, so later saves on the same day append to that same file.
            Sauvegarder_les_log_d_erreur(System.IO.Path.Combine(SerilogBootstrapper.LogFolder, "erreurs_" + DateTime.Now.ToString("yyyyMMdd") + ".txt"));
        }



        public static void Copier_les_log_d_erreur_dans_le_press_papier()

        {
            string t = Texte_des_erreurs();
            // With an empty list the text is empty, and Clipboard.SetText throws on an empty
            // string, so the check skips the call.
            if (t != "")
                Clipboard.SetText(t);
        }





        #endregion

        //---------------------------------------------------------------

        #region Fonction interne.



        private static void Sauvegarder_les_log_d_erreur(string _fichier_log)

        {
            // Uses the same text builder as the clipboard copy, so the file and the clipboard hold
            // identical lines.
            string t = Texte_des_erreurs();
            EcrireFichier_AppendText(ref t, _fichier_log);
        }

        /// <summary>One line an error of liste_erreur: date, level, program, message, system error.</summary>
        private static string Texte_des_erreurs()
        {
            var texte = new System.Text.StringBuilder();
            // For example, level 2 from a program P gives the date, then 2, P, the Torlavo message
            // and the Windows message, separated by tabs; line breaks inside the Windows message
            // become spaces, so each error stays on exactly one line.
            foreach (C_Erreur_VBNet erreur in liste_erreur)
                texte.AppendLine(erreur.Date_Erreur.ToString("yyyy-MM-dd HH:mm:ss") + "\t" + erreur.Niveau_erreur + "\t" + erreur.Logiciel + "\t" + erreur.Erreur_Torlavo + "\t" + erreur.Erreur_Windows.Replace(Environment.NewLine, " "));
            return texte.ToString();
        }





        internal static void GererErreurf(string type, Exception ex, string data)

        {

        }



        /// <summary>
        /// AppendAllText creates the file if it does not exist and adds the text at its end. The
        /// finally block clears ecriture_en_cours even when the write fails, for example on a
        /// missing folder or a locked file, and the exception still reaches the caller.
        /// </summary>
        internal static void EcrireFichier_AppendText(ref string t, string fichier)

        {
            ecriture_en_cours = true;
            try
            {
                System.IO.File.AppendAllText(fichier, t);
            }
            finally
            {
                ecriture_en_cours = false;
            }
        }



        #endregion





        #region Debug niveau bas .

        public static void Procedures_sous_surveillance_fn(string nom_fonction, bool Initialisation)

        {

        }

        private static long Date_in_milisecondes()

        {

            return 0;

        }



        #endregion Debug niveau bas .

    }

}
