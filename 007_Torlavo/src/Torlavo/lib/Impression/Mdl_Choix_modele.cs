/*
 * A VB-style module grouping the print form's operations on report models: renaming a file, adding
 * models from a list, opening models for editing from a grid or from a list, and testing a file by
 * loading it. It has no fields, so each call depends only on its parameters and on shared globals.
 * The static using of Globals_0_Variables lets those globals be named here without a prefix.
 */
#region

using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using Torlavo.Fonction_Communes;

using RalsaLin;

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

using Modele_Name_Rapport_Final;

using static Torlavo.lib.Impression.Globals_0_Variables;

using Strings = Microsoft.VisualBasic.Strings;

using Word = Microsoft.Office.Interop.Word;

#endregion

namespace Torlavo.lib.Impression {
    [StandardModule]
    internal sealed class Mdl_Choix_modele {
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool Renommer_le_fichier(string _ancien_nom, string _nouveau_nom) {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Ajouter_un_Modele_de_Rapport(List<Torlavo.Fonction_Communes.C_Modeles> listes_modeles_a_ajouter) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void OuvertureModelPourModification(DataGridView _Lstv, string RepertoireFichier) {
        }

        /// <summary>
        /// _Is_ListeAdmin selects between the office list and the field list, which are the two
        /// lists filled by MdlChargement_listes_modeles.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void OuvertureModelPourModification_tr(bool _Is_ListeAdmin, List<Torlavo.Fonction_Communes.C_Modeles> listes_modeles_a_ouvrir, string RepertoireFichier) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Charger_fichier_pour_tester_si_en_utilisation(string fichier_a_charger, bool pas_de_trim = false) {
            return null;
        }
    }
}
