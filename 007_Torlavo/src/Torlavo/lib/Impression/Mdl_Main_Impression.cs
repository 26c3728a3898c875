using System.Collections.Generic;
using System.Windows.Forms;
using Torlavo.lib.WordOOO;

namespace Torlavo.lib.Impression
{
    /// <summary>
    /// Entry points of the printing program, for desktop and web launches.
    /// </summary>
    public static class Mdl_Main_Impression
    {
        public static void Main(string[] arg)
        {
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
        }

        /// <summary>
        /// Charge le dossier / commun administratif
        /// </summary>
        internal static void Chargement_du_dossier_administratif(int _No)
        {
        }

        /// <summary>
        /// lance le chargement des différents dossiers terrain
        /// </summary>
        private static void Chargement_du_dossier_Terrain()
        {
        }
    }
}
