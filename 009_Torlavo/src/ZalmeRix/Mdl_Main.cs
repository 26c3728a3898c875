/*
 * Starts the desktop program. It fills the shared program settings and picks the diag folder. From
 * a text configuration file in that folder it reads two XML values and builds the path of a lock
 * file, which must be taken before the main form opens. The command-line arguments can blank the
 * lock message and are also passed to debug startup handling and to the main form. The lock is
 * released only after the main form closes.
 */
using System;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Torlavo.Fonction_Communes;
using static Torlavo.Fonction_Communes.Mdp_Environnement_Logiciel;
using static Torlavo.Fonction_Communes.Mdl_Operations_Fichiers;
using static Torlavo.Fonction_LDiag.Mdl_Gestion_des_Formulaires_et_protection;

namespace ZalmeRix
{
    internal static class Mdl_Main
    {
        /// <summary>
        /// Entry point; STAThread gives the single-threaded apartment that WinForms needs on its UI
        /// thread.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [STAThread]
        internal static void Main(string[] arg)
        {
            C__Run_Module_fonction_communes.C__Run_Clef_TORLAVO_fonctions.Clef_TORLAVO = Chaines_Protegees.Lire(10974);
            // Both settings must be applied before any window is created;
            // SetCompatibleTextRenderingDefault throws once a window exists.
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Ref_Variables_programme.Ref_Logiciel.Logiciel = Chaines_Protegees.Lire(11322);
            Ref_Variables_programme.Ref_Logiciel.Version = C_Version_En_cours.Verion_numero;
            Ref_Variables_programme.Ref_Logiciel.CodeLogiciel = Chaines_Protegees.Lire(11366);
            Ref_Variables_programme.Ref_Logiciel.Date_Publication = C_Version_En_cours.Date_Publication;
            Ref_Variables_programme.Ref_Logiciel.NomEXE = Selectionner_fichier_nom_sans_extension(Application.ExecutablePath);
            Ref_Variables_programme.Application_Icone = My.Resources.Resources.torlavo_Cloud;
            Ref_Variables_programme.Application_Titre_logiciel = Chaines_Protegees.Lire(8282);
            Ref_Variables_programme.Type_logiciel = Chaines_Protegees.Lire(11372);
            Ref_Variables_programme.ClefCryptage = Chaines_Protegees.Lire(11386);
            Verification_Langue_logiciel("");

            // The diag folder is the executable's folder, replaced by a development default in
            // debug programming mode; the configuration file below is read from it.
            var diag = Selectionner_repertoire_d_un_fichier(Application.ExecutablePath);
            if (Mdl_Debug.Mode_Programmation_Debug())
                diag = Mdl_Debug.DEV_REP_DIAG_DEFAUT();
            Ref_Variables_programme.Repertoire_Programme_Diag = diag;

            var file = Chargement_Sauvegarde_txt.Charger_fichier_txt_tr(Ref_Variables_programme.Repertoire_Programme_Diag + Chaines_Protegees.Lire(11452), false, false);

            var fichier_de_verouillage_livDosFc = Mdl_Fonction_XML.Import_XML_traitement_isoler(file, Chaines_Protegees.Lire(11486));
            var fichier_de_verouillage_titre_livDosFc = Mdl_Fonction_XML.Import_XML_traitement_isoler(file, Chaines_Protegees.Lire(11496));
            // CompareString treats null as an empty string, so a missing tag and an empty tag both
            // fall back to the default lock folder.
            if (Operators.CompareString(fichier_de_verouillage_livDosFc, "", false) == 0)
                fichier_de_verouillage_livDosFc = Chaines_Protegees.Lire(11510);
            Mdl_Lock_Logiciel.fichier_de_verouillage_stream_fichier_Logiciel = SecuriteAntiSlashAbsent(fichier_de_verouillage_livDosFc, false) + Chaines_Protegees.Lire(11558);
            if (Operators.CompareString(Mdl_Lock_Logiciel.fichier_de_verouillage_stream_fichier_Logiciel, "", false) != 0)
            {
                string message_specifique = Chaines_Protegees.Lire(11616) + SecuriteAntiSlashAbsent(fichier_de_verouillage_livDosFc, false);
                // When the first argument contains the given marker, the lock is attempted with an
                // empty specific message.
                if (arg != null && arg.Length > 0 && arg[0] != null
                    && Mdl_Fonction_Communes.Verif_si_champ_contient(arg[0], Chaines_Protegees.Lire(4568)))
                    message_specifique = "";
                // If the lock cannot be taken, Main returns here, so neither the debug handling
                // nor the main form runs.
                if (!Mdl_Lock_Logiciel.Mettre_un_lock_sur_Logiciel(Mdl_Lock_Logiciel.fichier_de_verouillage_stream_fichier_Logiciel,
                        ref Mdl_Lock_Logiciel.verouillage_stream_fichier_Logiciel, message_specifique, fichier_de_verouillage_titre_livDosFc))
                    return;
            }

            // The debug form opens directly in debug mode; otherwise it opens only when a given
            // file exists beside the executable.
            if (Mdl_Debug.Mode_Programmation_Debug())
                Mdl_Gestion_Debug_FnCommunnes.C_Fonction_Debug_FnCommunnes.AfficherFormulaireDebug_direct();
            else if (FO_FileExists(SecuriteAntiSlashAbsent(Selectionner_repertoire_d_un_fichier(Application.ExecutablePath), true) + Chaines_Protegees.Lire(11756)))
                C_Debug.AfficherFormulaireDebug_direct(Chaines_Protegees.Lire(11778), true);
            Mdl_Debug.GestionDebug_au_demarrage(arg);

            // Blocks until the main form closes, so the release below waits for it.
            Main_tr(arg);

            // Release is attempted only when the lock stream field holds a stream.
            if (Mdl_Lock_Logiciel.verouillage_stream_fichier_Logiciel != null)
                Mdl_Lock_Logiciel.Liberer_le_lock_sur_Logiciel(Mdl_Lock_Logiciel.fichier_de_verouillage_stream_fichier_Logiciel, ref Mdl_Lock_Logiciel.verouillage_stream_fichier_Logiciel);
        }

        /// <summary>
        /// Stores the form in a static field before Application.Run, where other code can reach it
        /// while the message loop runs.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Main_tr(string[] arg)
        {
            TORLAVO_Synchro.Formulaire = new Frm_TORLAVO_Synchro(arg);
            Application.Run(TORLAVO_Synchro.Formulaire);
        }
    }
}
