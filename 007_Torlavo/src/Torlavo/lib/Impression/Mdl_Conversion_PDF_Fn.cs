/*
 * Runs a PDF conversion in three stages, each of which dispatches on the converter type.
 * Generer_pdf_tr_1_Initialisation asks Generer_Pdf_tr_0_Choix_Imprimante for the converter and
 * opens it. It returns a two-element array: [0] holds the Type_Conversion_PDF value and [1] holds
 * the array that converter's own stage 1 produced. The caller passes that same array to
 * Generer_pdf_tr_2_Conversion once per file and then once to Generer_Pdf_tr_3_Fin, which ends the
 * converter. Because the choice is stored in the array, stages 2 and 3 do not ask for it again.
 * For Word, stage 1 starts a Word instance, stage 2 has Word save each document as a PDF, and
 * stage 3 ends Word.
 */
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
        /// These three fields are static, so their values are shared by every call into this
        /// module.
        /// </summary>
        private static DateTime StartTime;
        private static string PROFILE_NAME = "";
        private static long PROFILE_IS_PUBLIC = 0L;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Type_Conversion_PDF Generer_Pdf_tr_0_Choix_Imprimante() {
            // Word is the converter that this program reaches (through CreateObject); the others' stages are empty.
            return Type_Conversion_PDF.Word;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static object[] Generer_pdf_tr_1_Initialisation(object[] tbl_Entree_ouverture_PDF) {
            // The converter chosen, then what its own stage 1 opened.
            Type_Conversion_PDF choix = Generer_Pdf_tr_0_Choix_Imprimante();
            // Any value not named below, if returned, falls to the PDFCreator module's stage 1.
            switch (choix) {
                // For Word the result is {Type_Conversion_PDF.Word, {Word application}}. Stages 2
                // and 3 unpack exactly this layout.
                case Type_Conversion_PDF.Word: return new object[] { choix, Generer_pdf_tr_1_Initialisation_word() };
                case Type_Conversion_PDF.OpenOffice: return new object[] { choix, Generer_pdf_tr_1_Initialisation_Openoffice() };
                case Type_Conversion_PDF.LibreOffice: return new object[] { choix, Generer_pdf_tr_1_Initialisation_LibreOffice() };
                // Only the Nova stage receives the caller's input array; every other converter
                // opens without it.
                case Type_Conversion_PDF.Nova: return new object[] { choix, Generer_pdf_tr_1_Initialisation_Nova(tbl_Entree_ouverture_PDF) };
                case Type_Conversion_PDF.SubSystem: return new object[] { choix, Generer_pdf_tr_1_Initialisation_SubSystem() };
                default: return new object[] { choix, Mdl_Conversion_PDF_Pdf_Creator.Generer_pdf_tr_1_Initialisation_pdfcreator() };
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Generer_pdf_tr_2_Conversion(string _NomfichierEntree, string _NomFichierSortie, object[] tbl_retour_ouverture_PDF) {
            // Element [1] must be the object[] built by stage 1; any other type makes this cast
            // throw InvalidCastException. For Word, ouverture is {Word application}.
            object[] ouverture = (object[])tbl_retour_ouverture_PDF[1];
            // Element [0] is the enum value boxed by stage 1, and unboxing it requires that exact
            // enum type.
            switch ((Type_Conversion_PDF)tbl_retour_ouverture_PDF[0]) {
                // The C_Impression passed on here is the shared
                // Mdl_Variables_Impression.Ref_Impression, not a parameter of this method.
                case Type_Conversion_PDF.Word: Generer_pdf_tr_2_Conversion_Word(Mdl_Variables_Impression.Ref_Impression, _NomfichierEntree, _NomFichierSortie, ouverture); break;
                case Type_Conversion_PDF.OpenOffice: Generer_pdf_tr_2_Conversion_Openoffice(Mdl_Variables_Impression.Ref_Impression, _NomfichierEntree, _NomFichierSortie, ouverture); break;
                case Type_Conversion_PDF.LibreOffice: Generer_pdf_tr_2_Conversion_LibreOffice(Mdl_Variables_Impression.Ref_Impression, _NomfichierEntree, _NomFichierSortie, ouverture); break;
                case Type_Conversion_PDF.Nova: Generer_pdf_tr_2_Conversion_Nova(_NomfichierEntree, _NomFichierSortie, ouverture); break;
                // The SubSystem converter is called without the stage-1 array.
                case Type_Conversion_PDF.SubSystem: Generer_pdf_tr_2_Conversion_SubSystem(Mdl_Variables_Impression.Ref_Impression, _NomfichierEntree, _NomFichierSortie); break;
                default: Mdl_Conversion_PDF_Pdf_Creator.Generer_pdf_tr_2_Conversion_pdfcreator(_NomfichierEntree, _NomFichierSortie, ouverture); break;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Generer_Pdf_tr_3_Fin(object[] tbl_retour_ouverture_PDF, int nb_de_pdf) {
            // The same unpacking as in stage 2, so stage 3 must receive the very array that stage
            // 1 returned.
            object[] ouverture = (object[])tbl_retour_ouverture_PDF[1];
            switch ((Type_Conversion_PDF)tbl_retour_ouverture_PDF[0]) {
                case Type_Conversion_PDF.Word: Generer_Pdf_tr_3_Fin_word(ouverture, nb_de_pdf); break;
                case Type_Conversion_PDF.OpenOffice: Generer_Pdf_tr_3_Fin_Openoffice(ouverture, nb_de_pdf); break;
                case Type_Conversion_PDF.LibreOffice: Generer_Pdf_tr_3_Fin_LibreOffice(ouverture, nb_de_pdf); break;
                case Type_Conversion_PDF.Nova: Generer_Pdf_tr_3_Fin_Nova(ouverture, nb_de_pdf); break;
                case Type_Conversion_PDF.SubSystem: Generer_Pdf_tr_3_Fin_SubSystem(ouverture, nb_de_pdf); break;
                default: Mdl_Conversion_PDF_Pdf_Creator.Generer_Pdf_tr_3_Fin_pdfcreator(ouverture, nb_de_pdf); break;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static object[] Generer_pdf_tr_1_Initialisation_Nova(object[] tbl_Entree_ouverture_PDF) {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Generer_pdf_tr_2_Conversion_Nova_attendre_fin_process() {
        }

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        private static void Generer_pdf_tr_2_Conversion_Nova(string _NomfichierEntree, string _NomFichierSortie, object[] tbl_retour_ouverture_PDF) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Generer_Pdf_tr_3_Fin_Nova(object[] tbl_retour_ouverture_PDF, int nb_de_pdf) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static object[] Generer_pdf_tr_1_Initialisation_word() {
            // The Word application is wrapped as element [0], which is where stage 2 reads it
            // back.
            return new object[] { ClassMsWord.CreateWordInstance(true) };
        }

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        private static void Generer_pdf_tr_2_Conversion_Word(C_Impression Ref_Impression, string _NomfichierEntree, string _NomFichierSortie, object[] tbl_retour_ouverture_PDF) {
            // This cast expects the object that CreateWordInstance returned in stage 1.
            var word = (Word.Application)tbl_retour_ouverture_PDF[0];
            // The source is opened read-only, so converting it cannot change the model file.
            Word.Document document = word.Documents.Open(_NomfichierEntree, ReadOnly: true);
            try {
                // wdFormatPDF makes SaveAs2 write the output path as a PDF rather than as a Word
                // document.
                document.SaveAs2(_NomFichierSortie, Word.WdSaveFormat.wdFormatPDF);
            }
            finally {
                // Closing in finally, with false meaning the changes are not saved, releases the
                // document even when SaveAs2 throws. Word is then free for the next file of the
                // same run.
                document.Close(false);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Generer_Pdf_tr_3_Fin_word(object[] tbl_retour_ouverture_PDF, int nb_de_pdf = 1) {
            // After this call the Word application held in the stage-1 array is gone. A new run
            // must start again from stage 1.
            ClassMsWord.KillWord();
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

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        private static void Generer_pdf_tr_2_Conversion_SubSystem(C_Impression Ref_Impression, string _NomfichierEntree, string _NomFichierSortie) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Generer_Pdf_tr_3_Fin_SubSystem(object[] tbl_retour_ouverture_PDF, int nb_de_pdf) {
        }
    }
}
