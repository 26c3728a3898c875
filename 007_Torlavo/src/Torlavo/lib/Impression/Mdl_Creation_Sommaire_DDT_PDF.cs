/*
 * A module that builds a summary from a grid of PDF documents. It shares one Pdf_Traitement
 * instance and defines C_Info_PDF, which pairs a file path with a page count.
 */
#region

using System.Runtime.CompilerServices;
using System.Windows.Forms;

using Torlavo.Fonction_Communes;
using Torlavo.PDF;

using RalsaLin;

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

using Modele_Name_Rapport_Final;

using PdfSharp.Pdf;
using PdfSharp.Pdf.IO;

using VIBlend.WinForms.Controls;

#endregion

namespace Torlavo.lib.Impression {
    [StandardModule]
    internal sealed class Mdl_Creation_Sommaire_DDT_PDF {
        /// <summary>
        /// Created once, when the type is first used, and shared by every call.
        /// </summary>
        private static Torlavo.PDF.Pdf_Traitement _Pdf_Traitement = new Torlavo.PDF.Pdf_Traitement();

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creation_Sommaire_DDT_PDF(ref DataGridView _DTGV) {
        }

        /// <summary>
        /// Chemin is null and Nb_Pages is 0 until they are set.
        /// </summary>
        internal class C_Info_PDF
        {
            public string Chemin;
            public int Nb_Pages;

            [MethodImpl(MethodImplOptions.NoInlining)]
            public C_Info_PDF(string _Chemin) {
            }
        }
    }
}
