/*
 * A module that merges the documents listed in a grid into one final PDF. The public entry point
 * takes the form, the message control, the grid and a list of extensions already added, all by
 * reference. A private signing routine and a private timed message are only reachable from inside
 * the module.
 */
#region

using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.Runtime.CompilerServices;
using System.Windows.Documents;
using System.Windows.Forms;

using GemBox.Pdf;

using Torlavo.Fonction_Communes;

using RalsaLin;

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

using Modele_Name_Rapport_Final;

using MySqlX.XDevAPI.Relational;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

using PdfSharp.Pdf.IO;

using PdfSharp.Pdf;

using VIBlend.Utilities;
using VIBlend.WinForms.Controls;

using ApplicationException = System.ApplicationException;
using iTextSharp.text.pdf;
using iTextSharp.text;

#endregion

namespace Torlavo.lib.Impression
{
    [StandardModule]
    internal sealed class Mdl_Fusion_PDF
    {
        /// <summary>
        /// Every argument after the two strings is passed by reference, so the callee can replace
        /// the caller's form, message control, grid or extension list.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Fn_FusionPDF_tr(string nomFichier_final, string Data_fichier_configuration, ref Frm_Impression _Frm_Impression, ref Ctrl_msg _Ctrl_msg, ref DataGridView _DTGV_PDFFinal_Liste_A_Fusionnee, ref List<string> _Liste_Extensions_Deja_Ajoutees)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Fn_Signer_Numeriquement_tr(string nomFichier_final, string Data_fichier_configuration)
        {
        }

        /// <summary>
        /// All three parameters are optional: omitted texts become "" and the time becomes 0
        /// seconds.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void FormulaireMessage_timer(string txthaut = "", string txtbas = "", int TempsEnSeconde = 0)
        {
        }
    }
}
