/*
 * Gives static entry points for supplementary mission modules. They parse a module from text, add
 * a field module from a form, update one by index, attach an image, form, report, photo menu or
 * drop-down menu, and export. Each method returns a fixed value: null for parsing, 0 for adding
 * and true for every bool method. None of them changes its arguments, so callers cannot use these
 * results to detect failure.
 */
using System.Windows.Forms;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
    public static class M_Modules_Missions_Suppl
    {
        #region Modle de missions supplementaires

        /// <summary>
        /// Returns null for every text and index, including empty text.
        /// </summary>
        public static C_modules_Supplementaire Transformer_Text_to_C_modules_Supplementaire(string txt_etmp, int index)
        {
            return null;
        }
        /// <summary>
        /// Returns 0 and leaves the ref form reference as it was.
        /// </summary>
        public static int M_Modules_Missions_Suppl_Mdl_Terrain_Ajouter(ref Form _formulaire)
        {
            return 0;
        }

        public static bool M_Modules_Missions_Suppl_Mdl_Terrain_Update(int _index_module)
        {
            return true;
        }
        /// <summary>
        /// Returns true without touching the ref module or the file path, so true does not show
        /// that an image was attached.
        /// </summary>
        internal static bool M_Modules_Missions_Suppl_Ajouter_image(
                                                            ref C_modules_Supplementaire _C_modules_Supplementaire,
                                                            string _fichier
                                                            )
        {
            return true;
        }

        internal static bool M_Modules_Missions_Suppl_Ajouter_Form(C_modules_Supplementaire _mission,
                                                    string chemin_module_web)
        {
            return true;
        }

        internal static bool M_Modules_Missions_Suppl_Ajouter_Rapport(C_modules_Supplementaire _mission,
                                                    string chemin_rapport_web)
        {
            return true;
        }
        internal static bool M_Modules_Missions_Suppl_Ajouter_MenuPhoto(C_modules_Supplementaire _mission,
                                                            string chemin_rapport_web)
        {
            return true;
        }

        internal static bool M_Modules_Missions_Suppl_Ajouter_MenuDeroulant(C_modules_Supplementaire _mission,
                                                            string chemin_rapport_web)
        {
            return true;
        }

        /// <summary>
        /// Returns true and keeps the ref module unchanged, as the other bool helpers here do with
        /// their arguments.
        /// </summary>
        public static bool M_Modules_Missions_Suppl_Exporter_Module(ref C_modules_Supplementaire _module)
        {
            return true;
        }

        #endregion
    }
}
