/*
 * A module of attestation and intercalaire routines whose members all share one static table,
 * modeles_intercalaires. The public entry points take a file name, a folder and an insert
 * position, or a flag. The private helpers each take the intercalaires' models folder, one of them
 * also an index K.
 */
#region

using System.IO.Compression;
using System.Net.Http;
using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using System.Windows.Forms;
using System.Windows.Forms.DataVisualization.Charting;

using Torlavo.lib.TblEleveEtudiant;

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

using Modele_Name_Rapport_Final;

using MySqlX.XDevAPI.Relational;

using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

using VIBlend.Utilities;
using VIBlend.WinForms.Controls;

#endregion

namespace Torlavo.lib.Impression {
    [StandardModule]
    internal sealed class Mdl_Attestation {
        /// <summary>
        /// A 16-row by 6-column table of strings, created once when the type is first used. It is
        /// shared by every call and every cell is null until assigned. Indices run from 0 to 15 and
        /// from 0 to 5, and any index outside that throws IndexOutOfRangeException.
        /// </summary>
        private static string[,] modeles_intercalaires = new string[16, 6];

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Ajouter_Document_dans_La_DTGV_PDFFinal_Liste_A_Fusionnee(string Fichier_avec_extention, string repertoire_d_exploration, int position_insert) {
        }

        /// <summary>
        /// NoOptimization stops the JIT from optimising this method, in addition to the NoInlining
        /// every member here carries.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        internal static void AttestationPreParametree(bool ajouter_intercalaire_si_besoin) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void DTT_Complet() {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void IntercalaireDTT() {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Creation_Tableau_intercalaires(string rep_modeles_intercalaires) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Verification_intercalaires_Manquants(string rep_modeles_intercalaires) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Verification_Existance_Intercalaire_Non_Present(string rep_modeles_intercalaires, int K) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Telecharger_intercalaire(string nom_du_fichier, string rep_modeles_intercalaires) {
        }
    }
}
