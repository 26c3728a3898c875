using Torlavo.Virtualisation;

namespace Torlavo.Odm
{
    /// <summary>
    /// Load and save entry points for a case file. They work on the form stored in FormulaireODM,
    /// so that field must be set before either one is called.
    /// </summary>
    static class Mdl_Chargement_Sauvegarde
    {
        /// <summary>
        /// Static, so only one mission-order form can be bound at a time. Opening a second form
        /// replaces the reference the first one relies on.
        /// </summary>
        internal static Frm_Ordre_de_Mission FormulaireODM;

        /// <summary>
        /// Starts false. It is shared by every case opened in the process, so it has to be reset
        /// when a different case file is loaded.
        /// </summary>
        internal static bool modifications_faites_sur_dossier = false;

        internal static void ODM_Charger_les_donnees(bool demander_importation)
        {
        }

        internal static void ODM_Sauvegarder_les_donnees(bool Crer_Automatiquement_un_repertoire, bool Envoyer_sur_le_cloud)
        {
        }

        /// <summary>
        /// Overloaded for string, int and double so each class field is saved with its own type.
        /// All arguments are passed by ref, so the caller's variables may be changed.
        /// </summary>
        private static void sauverVarODM(ref string variable_formulaire, ref string variable_classe, ref string titre_dans_BDD)
        {
        }

        private static void sauverVarODM(ref string variable_formulaire, ref int variable_classe, ref string titre_dans_BDD)
        {
        }

        private static void sauverVarODM(ref string variable_formulaire, ref double variable_classe, ref string titre_dans_BDD)
        {
        }

        private static void Sauvgarder_DossierAdmin_XML_BackupAdmin(C__Dossier __VDossier_Administratif)
        {
        }

        private static void Sauvgarder_DossierAdmin_XML(C__Dossier __VDossier_Administratif)
        {
        }
    }
}
