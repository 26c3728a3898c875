#region

using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using Torlavo.Fonction_Communes;

using RalsaLin;

using Microsoft.VisualBasic.CompilerServices;

using Modele_Name_Rapport_Final;

using VIBlend.Utilities;
using VIBlend.WinForms.Controls;

using Globals = RalsaLin.Globals;

#endregion

namespace Torlavo.lib.Impression {
    /// <summary>
    /// Module with a VB-style StandardModule mark, so its members are reached without qualifying
    /// the class. Every member is static and the class is sealed, so it is never instantiated.
    /// </summary>
    [StandardModule]
    internal sealed class MdlChargement_listes_modeles {
        /// <summary>
        /// NoInlining keeps this method as its own frame, so it stays visible in stack traces and
        /// to reflection.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ActualiserListeAdministrative(bool Afficher_les_modeles_Exclus) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ActualiserListeTerrain(bool Afficher_les_modeles_Exclus) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Tester_presence_modeles_doc_docx() {
        }

        /// <summary>
        /// The grid is passed by ref, so the caller's variable itself may be replaced, not only its
        /// rows.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void MiseAjourListeModeles(
            ref DataGridView _DTGV, List<Torlavo.Fonction_Communes.C_Modeles> liste_complete, bool Viderliste, bool afficherExclus, bool Mettre_en_couleur, int _Taille_Checkbox) {
        }
    }
}
