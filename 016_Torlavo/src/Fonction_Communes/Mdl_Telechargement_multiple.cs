/*
 * A static class whose public methods take a list of C_Fichier_to_download items and whose private
 * helpers take a form passed as object. As written, every method returns at once with no effect.
 * Verifier_Fichers_Complementaires_de_Test_presente_sur_HDD always returns true and
 * selectionner_serveur_page_web always returns null, so no state is shared and no call order
 * matters.
 */
using Torlavo.Structures;
using Microsoft.VisualBasic;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Collections.Generic;
using System.IO.Compression;
using System.Management;
using System.Net.Http;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Windows.Forms.DataVisualization.Charting;
namespace Torlavo.Fonction_Communes
{
    public static class Mdl_Telechargement_multiple
    {
        /// <summary>
        /// The list is passed by ref but never reassigned, so the caller's variable keeps the same
        /// list and its items are not changed.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Lancer_telechargement_multiple(ref List<C_Fichier_to_download> _liste_fichier, bool Mode_invisible)
        {
        }

        /// <summary>
        /// Tableau_information is passed by ref and left as it was. The form argument is typed
        /// object, so any value compiles, and chemin_7_zip is not read.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Lancer_telechargement_multiple_MAJ(List<C_Fichier_to_download> _liste_fichier, ref object[] Tableau_information, object _fram_phttps_principale, bool ajouter_toutes_les_lignes_verfies_dans_le_debug, string chemin_7_zip)
        {
        }


        /// <summary>
        /// Leaves the label's text as it was, whatever _text holds.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void _fram_phttps_principale_Invoke_Lbl_update(Label commentaire_lbl, string _text)
        {
        }


        /// <summary>
        /// Changes no visibility, whatever value LlConnectSuccess_Visible has.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void _fram_phttps_principale_Invoke_LlConnectSuccess(object _fram_phttps_principale, bool LlConnectSuccess_Visible)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void _fram_phttps_principale_Invoke_Lbl_analyse_en_cours(object _fram_phttps_principale, bool Lbl_analyse_en_cours_Visible)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void _fram_phttps_principale_Invoke_RemoveTopMost(object _fram_phttps_principale)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void _fram_phttps_principale_Invoke_DownloadEnd(object _fram_phttps_principale)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void _fram_phttps_principale_Invoke_DownloadEndSansDownload(object _fram_phttps_principale)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void _fram_phttps_principale_Invoke_DownloadStart(object _fram_phttps_principale, string titre)
        {
        }

        /// <summary>
        /// Adds nothing for _fichier, and _ImageKey is not read.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void _fram_phttps_principale_Invoke_AjoutDTGV_UPL(object _fram_phttps_principale, C_Fichier_to_download _fichier, string _ImageKey)
        {
        }

        /// <summary>
        /// Always returns true, for a null argument as well.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static bool Verifier_Fichers_Complementaires_de_Test_presente_sur_HDD(C_Fichier_to_download _p)
        {
            return true;
        }

        /// <summary>
        /// Returns null for any URL, including an empty one.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string selectionner_serveur_page_web(string URL)
        {
            return null;
        }
    }
}
#pragma warning restore IDE1006 // Styles d'affectation de noms
