#region

using System;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using Torlavo.Fonction_Communes;
using Torlavo.lib.WordOOO;
using Torlavo.Ressources;

using RalsaLin;

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

using NHunspell;

using Serilog;

using VIBlend.WinForms.Controls;

using Word = Microsoft.Office.Interop.Word;
using Exception = System.Exception;

#endregion

namespace Torlavo.lib.Impression {
    [StandardModule]
    internal sealed class Mdl_Conversion_PDF_Fn {
        /// <summary>
        /// These fields repeat the names in Mdl_Conversion_PDF but are separate statics; setting
        /// one class's copy never changes the other.
        /// </summary>
        private static DateTime StartTime;
        private static string PROFILE_NAME = "";
        private static long PROFILE_IS_PUBLIC = 0L;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Type_Conversion_PDF Generer_Pdf_tr_0_Choix_Imprimante() {
            return default;
        }

        /// <summary>
        /// Stage 1 of a four-stage pipeline. Its object[] result is what stages 2 and 3 take as
        /// tbl_retour_ouverture_PDF, so stages must run in order.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static object[] Generer_pdf_tr_1_Initialisation(object[] tbl_Entree_ouverture_PDF) {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Generer_pdf_tr_2_Conversion(string _NomfichierEntree, string _NomFichierSortie, object[] tbl_retour_ouverture_PDF) {
        }

        /// <summary>
        /// nb_de_pdf gives the count of files converted, so closing work can account for every one.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Generer_Pdf_tr_3_Fin(object[] tbl_retour_ouverture_PDF, int nb_de_pdf) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static object[] Generer_pdf_tr_1_Initialisation_Nova(object[] tbl_Entree_ouverture_PDF) {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Generer_pdf_tr_2_Conversion_Nova_attendre_fin_process() {
        }

        /// <summary>
        /// NoOptimization keeps locals alive and in source order while the external engine is
        /// driven.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        private static void Generer_pdf_tr_2_Conversion_Nova(string _NomfichierEntree, string _NomFichierSortie, object[] tbl_retour_ouverture_PDF) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Generer_Pdf_tr_3_Fin_Nova(object[] tbl_retour_ouverture_PDF, int nb_de_pdf) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static object[] Generer_pdf_tr_1_Initialisation_word() {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        private static void Generer_pdf_tr_2_Conversion_Word(C_Impression Ref_Impression, string _NomfichierEntree, string _NomFichierSortie, object[] tbl_retour_ouverture_PDF) {
        }

        /// <summary>
        /// nb_de_pdf defaults to 1 for the single-document case.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Generer_Pdf_tr_3_Fin_word(object[] tbl_retour_ouverture_PDF, int nb_de_pdf = 1) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static object[] Generer_pdf_tr_1_Initialisation_Openoffice() {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        private static void Generer_pdf_tr_2_Conversion_Openoffice(C_Impression Ref_Impression, string _NomfichierEntree, string _NomFichierSortie, object[] tbl_retour_ouverture_PDF) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Generer_Pdf_tr_3_Fin_Openoffice(object[] tbl_retour_ouverture_PDF, int nb_de_pdf = 1) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static object[] Generer_pdf_tr_1_Initialisation_LibreOffice() {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Generer_pdf_tr_2_Conversion_LibreOffice(C_Impression Ref_Impression, string _NomfichierEntree, string _NomFichierSortie, object[] tbl_retour_ouverture_PDF) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Generer_Pdf_tr_3_Fin_LibreOffice(object[] tbl_retour_ouverture_PDF, int nb_de_pdf = 1) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static object[] Generer_pdf_tr_1_Initialisation_SubSystem() {
            return null;
        }

        /// <summary>
        /// Unlike the other stage-2 methods, this one takes no tbl_retour_ouverture_PDF.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        private static void Generer_pdf_tr_2_Conversion_SubSystem(C_Impression Ref_Impression, string _NomfichierEntree, string _NomFichierSortie) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Generer_Pdf_tr_3_Fin_SubSystem(object[] tbl_retour_ouverture_PDF, int nb_de_pdf) {
        }
    }
}
