/*
 * A module for PDF settings and for converting and merging printed documents. Its settings
 * routines take a load flag and a text passed by reference, so one routine can serve both loading
 * and saving. Three static fields, StartTime, PROFILE_NAME and PROFILE_IS_PUBLIC, are shared by
 * every call for the life of the process.
 */
#region

using System;
using System.Runtime.CompilerServices;
using System.Security.Policy;
using System.Windows.Forms;

using Torlavo.Fonction_Communes;
using Torlavo.lib.Impression.Mail;
using Torlavo.PDF;

using RalsaLin;

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

using Modele_Name_Rapport_Final;

using PDFCreator;

using VIBlend.WinForms.Controls;

using Word = Microsoft.Office.Interop.Word;

#endregion

namespace Torlavo.lib.Impression {
    [StandardModule]
    internal sealed class Mdl_Conversion_PDF {
        /// <summary>
        /// Holds DateTime.MinValue until it is assigned.
        /// </summary>
        private static DateTime StartTime;
        /// <summary>
        /// Starts as an empty string rather than null.
        /// </summary>
        private static string PROFILE_NAME = "";
        private static long PROFILE_IS_PUBLIC = 0L;

        /// <summary>
        /// A static property, so every caller of the module reads and writes the same value.
        /// </summary>
        public static string _Ctrl_msg_Texte {
            [MethodImpl(MethodImplOptions.NoInlining)] get { return null; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ConfigPdf_Sauvegarder(bool last, bool Msg = false) {
        }

        /// <summary>
        /// txt_chargement is passed by reference, so the method can write the updated text back
        /// into the caller's own variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ConfigPdf_ChargerSauver_XML(ref string txt_chargement, bool chargement) {
        }

        /// <summary>
        /// The control is also passed by reference, so the callee can replace the caller's
        /// vTabControl reference as well as change its contents.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void XML_convertor_variables_TabCtrlEnvoi(ref vTabControl composant, string _C_Type_Composants, bool chargement, ref string txt_chargement) {
        }

        /// <summary>
        /// In the Combobox, TextBox and Checkbox variants the value is passed by reference, so one
        /// call can both read the caller's value and set it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void XML_convertor_variables_Combobox(ref string composantValeur, string composantName, string _C_Type_Composants, bool chargement, ref string txt_chargement) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void XML_convertor_variables_TextBox(ref string composantValeur, string composantName, string _C_Type_Composants, bool chargement, ref string txt_chargement) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void XML_convertor_variables_Checkbox(ref bool composantValue, string composantName, string _C_Type_Composants, bool chargement, ref string txt_chargement) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ConfigRENSANOR_Charger_Sauver(bool Chargement) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ConfigPdf_Charger(bool last) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void ConfigPdf_Charger_vb6(string Chemin_Fichier, bool last) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Generer_Pdf_tr_0_Libelle_Imprimante() {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Verifier_si_initialisation_pdfcreator_possible_en_try_Catch() {
        }

        /// <summary>
        /// Online_conversion is a plain flag passed by the caller; the merge entry point below
        /// takes the same flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Fn_ConversionPDF(bool Online_conversion) {
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Message_erreur_gestion_PDF_Office_2007() {
        }

        /// <summary>
        /// This is distinct from Mdl_Fusion_PDF.Fn_FusionPDF_tr, which takes the output name, a
        /// configuration text and the form's controls instead of a single flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Fn_FusionPDF(bool Online_conversion) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void AddStatus(string Str1) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void FormulaireMessage_Masquer() {
        }
    }
}
