/*
 * A module holding the PDFCreator objects that the default branch of the conversion dispatch uses,
 * in the same three-stage pattern as the other converters. Its state is static: a creator object
 * reached through the pPdfCreator property, an options object and an error object created at type
 * initialisation, and a start time, a profile and a default-printer name.
 */
#region

using System;
using System.Runtime.CompilerServices;

using Microsoft.VisualBasic.CompilerServices;

using PDFCreator;

#endregion

namespace Torlavo.lib.Impression {
    [StandardModule]
    internal sealed class Mdl_Conversion_PDF_Pdf_Creator {
        /// <summary>
        /// Starts as false.
        /// </summary>
        private static bool noStart = false;
        /// <summary>
        /// AccessedThroughProperty marks this field as the backing store of the pPdfCreator
        /// property.
        /// </summary>
        [AccessedThroughProperty("pPdfCreator")] private static clsPDFCreator _pPdfCreator;
        /// <summary>
        /// The error and options objects are created once, when the type is first used, and are
        /// shared by every call.
        /// </summary>
        private static clsPDFCreatorError pErr = new clsPDFCreatorError();
        private static clsPDFCreatorOptions opt = new clsPDFCreatorOptions();
        private static DateTime StartTime;

        private static string PROFILE_NAME = "";

        private static long PROFILE_IS_PUBLIC = 0L;
        /// <summary>
        /// Null until it is assigned.
        /// </summary>
        private static string DefaultPrinter;

        private static clsPDFCreator pPdfCreator {
            [MethodImpl(MethodImplOptions.NoInlining)] get { return null; }
            // On a static member, Synchronized locks on the type, so two threads cannot run this
            // setter at the same time.
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set { }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Verifier_si_initialisation_pdfcreator_possible() {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object[] Generer_pdf_tr_1_Initialisation_pdfcreator() {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        internal static void Generer_pdf_tr_2_Conversion_pdfcreator(string _NomfichierEntree, string _NomFichierSortie, object[] tbl_retour_ouverture_PDF) {
        }

        /// <summary>
        /// nb_de_pdf is optional and defaults to 1.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Generer_Pdf_tr_3_Fin_pdfcreator(object[] tbl_retour_ouverture_PDF, int nb_de_pdf = 1) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void pPDFCreator_eReady() {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void pPDFCreator_eError() {
        }
    }
}
