/*
 * Entry point of the program: it sets a global key and the program environment (icon, title,
 * software details, executable name), checks the language and, in debug programming mode with no
 * arguments, asks for one argument through a dialog. It then passes the arguments to the debug
 * start-up handling and to Main_Terrain, which keeps the waiting window up during the blocking
 * cloud call. Exceptions go to Mdl_Debug.Message_erreur, and error logs are saved at the end
 * outside debug programming mode.
 */
using System;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using static Torlavo.Fonction_Communes.C__Run_Module_fonction_communes;
using Torlavo.Fonction_LDiag;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace SollaBex
{
    [StandardModule]
    internal sealed class ModuleMain
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        [STAThread]
        internal static void Main(string[] arg)
        {
            // Assigned outside the try block, so an exception here would not reach the handler
            // below.
            C__Run_Clef_TORLAVO_fonctions.Clef_TORLAVO = "{89F89146-8EB7-460E-6A61-7CD79FE8250A}-{96F8CBF4-AB6F-F210-FD7E-E49E06AA9C04}";
            // Both calls come before any window is created, which WinForms requires for
            // SetCompatibleTextRenderingDefault; the dialog and the waiting window are only
            // created later.
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            try
            {
                Mdp_Environnement_Logiciel.Ref_Variables_programme.Application_Icone = SollaBex.My.Resources.Resources.Torlavo;
                Mdp_Environnement_Logiciel.Ref_Variables_programme.Application_Titre_logiciel = "TORLAVO Action Cloud";
                Mdp_Environnement_Logiciel.Ref_Variables_programme.ClefCryptage = "CLOUD_ACTION";
                Mdp_Environnement_Logiciel.Ref_Variables_programme.Ref_Logiciel.Logiciel = "TORLAVO Action Cloud";
                Mdp_Environnement_Logiciel.Ref_Variables_programme.Ref_Logiciel.Version = C_Version_En_cours.Verion_numero;
                Mdp_Environnement_Logiciel.Ref_Variables_programme.Ref_Logiciel.CodeLogiciel = "780";
                Mdp_Environnement_Logiciel.Ref_Variables_programme.Ref_Logiciel.Date_Publication = C_Version_En_cours.Date_Publication;
                Mdp_Environnement_Logiciel.Ref_Variables_programme.Ref_Logiciel.NomEXE = Mdl_Operations_Fichiers.Selectionner_fichier_nom_sans_extension(Application.ExecutablePath);
                // Runs before Main_Terrain, which reads C_Langues_Logiciel.Langue_Programme to
                // translate the waiting window.
                Mdl_Gestion_des_Formulaires_et_protection.Verification_Langue_logiciel("");
                if (Mdl_Debug.Mode_Programmation_Debug())
                {
                    Mdl_Modes.Mode_Clinet_specifiques_AddMode_Client(C_Mode_Client.TORLAVO);
                    // With no command-line arguments, the typed text becomes the only argument, so
                    // Main_Terrain still finds arg[0]; an empty entry gives a one-element array
                    // holding an empty string.
                    if (arg.Length <= 0)
                    {
                        Mdl_Gestion_Debug_FnCommunnes.C_Fonction_Debug_FnCommunnes.AfficherFormulaireDebug_direct();
                        Input_choix_dossier input_choix_dossier = new Input_choix_dossier();
                        input_choix_dossier.Lbl_information_demandee.Text = "Action cloud";
                        input_choix_dossier.TextBox1.Text = "";
                        input_choix_dossier.ShowDialog();
                        // Read after ShowDialog returns, whichever way the dialog was closed.
                        string entree = input_choix_dossier.TextBox1.Text;
                        arg = new string[]
                        {
                            entree
                        };
                    }
                }
                // Both the real arguments and the typed one reach this point.
                Mdl_Debug.GestionDebug_au_demarrage(arg);
                Main_Terrain(arg);
            }
            catch (Exception projectError)
            {
                // Records the exception for the Visual Basic Err object; realiser_un_resume_next
                // runs only when Message_erreur returns true, and the error is cleared in either
                // case.
                ProjectData.SetProjectError(projectError);
                Exception ex = projectError;
                if (Mdl_Debug.Message_erreur("", ex, 4, false, "", false, false, false, Mdl_Debug.TypeErreur.NErreurs))
                {
                    Mdl_Debug.realiser_un_resume_next();
                }
                ProjectData.ClearProjectError();
            }
            // Runs after the try/catch, so logs are also saved after a handled error.
            if (!Mdl_Debug.Mode_Programmation_Debug())
            {
                C_Debug.Sauvegarder_les_log_d_erreur();
            }
        }

        /// <summary>
        /// arg must hold at least one element: with an empty array, arg[0] throws inside the try,
        /// the finally still closes the window, and the exception reaches the catch in Main.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Main_Terrain(string[] arg)
        {
            // The dossier's link comes first on the command line, the transfer reason second; the
            // waiting window stays up while the cloud handles the dossier.
            Frm_Patienter frm_Patienter = new Frm_Patienter();
            frm_Patienter.Traduction(C_Langues_Logiciel.Langue_Programme);
            // The setter calls Show and Refresh, so the window is painted before the HTTP call
            // blocks this thread.
            frm_Patienter.afficher_formulaire = true;
            try
            {
                Mdl_Gestion_dossier.Main_Gestion_Dossier_cloud(arg[0], arg.Length > 1 ? arg[1] : "");
            }
            finally
            {
                // Closes the window whether the cloud call returns or throws.
                frm_Patienter.Close();
            }
        }
    }
}
