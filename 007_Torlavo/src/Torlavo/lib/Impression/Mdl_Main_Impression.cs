using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using Torlavo.lib.WordOOO;
using static Torlavo.Fonction_Communes.Mdp_Environnement_Logiciel;

namespace Torlavo.lib.Impression
{
    /// <summary>
    /// Entry points of the printing program, for desktop and web launches.
    /// </summary>
    public static class Mdl_Main_Impression
    {
        [STAThread]
        public static void Main(string[] arg)
        {
            // The first argument is the number of the dossier to print; without one the window opens on no dossier.
            Application.EnableVisualStyles();
            Ref_Variables_programme.Application_Parametres_lancement = arg;
            if (string.IsNullOrEmpty(Ref_Variables_programme.Repertoire_Programme_Diag))
                Ref_Variables_programme.Repertoire_Programme_Diag = Application.StartupPath;
            if (arg.Length > 0 && int.TryParse(arg[0], out int numero))
                Chargement_du_dossier_administratif(numero);
            Main_partie_lancement(false, true, null);
        }

        public static void Main_impression_Web(string[] arg)
        {
        }

        private static void Execution_fonction_Application_SERIAL_64_bits(string variable_a_recuperer_Application_SERIAL_64_bits)
        {
        }

        /// <summary>
        /// The template list lets a launch go straight to given templates.
        /// </summary>
        private static void Main_partie_lancement(bool carillon_de_demarrage, bool premier_tread, List<Torlavo.Fonction_Communes.C_Modeles> lancement_directe)
        {
            Mdl_Variables._Frm_Impression = new Frm_Impression();
            Application.Run(Mdl_Variables._Frm_Impression);
        }

        /// <summary>
        /// Charge le dossier / commun administratif
        /// </summary>
        internal static void Chargement_du_dossier_administratif(int _No)
        {
            // The dossier's folder: its number under the clients' base (by default Clients beside the program).
            if (string.IsNullOrEmpty(Ref_Variables_programme.Repertoire_base_Clients))
                Ref_Variables_programme.Repertoire_base_Clients = Path.Combine(Ref_Variables_programme.Repertoire_Programme_Diag ?? "", "Clients");
            Ref_Variables_programme.Dossier_Client_Id = _No;
            Ref_Variables_programme.Dossier_Client_Repertoire_racine = Ref_Variables_programme.Repertoire_base_Clients;
            Ref_Variables_programme.Dossier_Client_Sous_Repertoire = _No.ToString();
            // Its data: the admin part kept in that folder (identity file, DONNEES_ADMINISTRATIVES.XML, lines).
            Torlavo.Virtualisation.Mdl_000_Virtualiser_Dossier_Client.VDossier_Administratif.Admin.Rep_Absolu_dossier_client =
                Path.Combine(Ref_Variables_programme.Repertoire_base_Clients, _No.ToString()) + Path.DirectorySeparatorChar;
            Torlavo.Virtualisation.Mdl_000_Virtualiser_Dossier_Client.Charger_VDossier_Administratif(true, true);
        }

        /// <summary>
        /// lance le chargement des différents dossiers terrain
        /// </summary>
        private static void Chargement_du_dossier_Terrain()
        {
        }
    }
}
