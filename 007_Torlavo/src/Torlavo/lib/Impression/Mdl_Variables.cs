/*
 * Shared static state for the print program: its forms and message controls, the admin and field
 * model lists, the temporary print file and the temporary-mode flags. Other code sets these fields
 * and reads them wherever printing needs them; for example, Mdl_Main_Impression stores the new
 * Frm_Impression in _Frm_Impression before running it.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.lib.Impression
{
    internal static class Mdl_Variables
    {
        internal static string _fichier_temporaire_pour_impression = "";
        internal static Frm_Impression _Frm_Impression;
        internal static Frm_Impression_Directe _Frm_Impression_Directe;
        internal static CtrlMessagesImpression _CtrlMessagesImpression;

        internal static Ctrl_msg _Ctrl_msg;

        internal static Frm_Chargemement Frm_Chrgmnt;

        /// <summary>
        /// Empty by default, so it adds nothing to a folder name until it is set.
        /// </summary>
        internal static string Prefix_Nom_dossier_possible_si_mode_temporaire = "";

        /// <summary>
        /// Both lists are null until assigned, so code that iterates them needs them set first.
        /// </summary>
        public static List<Torlavo.Fonction_Communes.C_Modeles> ListedesModelesAdmin;
        public static List<Torlavo.Fonction_Communes.C_Modeles> ListedesModelesTerrain;
        public static bool Dossier_Client_Mode_temporaire_car_MDB_absente = false;

        internal static void Verifier_mode_temporaire()
        {
        }

        internal static void Verrouillage_formulaire_mode_temporaire()
        {
        }

        internal static void Definire_les_repertoire_de_la_base_terrain()
        {
        }

        internal static void Remplacer_les_variables_langues_etrangeres()
        {
        }

        /// <summary>
        /// Overload of the parameterless method; this form takes a string and returns one, which is
        /// null as written.
        /// </summary>
        internal static string Remplacer_les_variables_langues_etrangeres(string _source)
        {
            return null;
        }
    }
}
