/*
 * Static PDF helpers that work either on a document path or on the DataGridView listing the files
 * to group. The blank-page helper takes the grid by ref, so it may replace the caller's grid
 * reference.
 */
namespace Torlavo.lib.Impression
{
    internal static class Mdl_Fonctions_PDF
    {
        //AJOUTER PAGE_VIERE
        public static void Fn_Ajouter_auto_Page_vierge_PDF(ref System.Windows.Forms.DataGridView LstvPDFAGroupper, bool Ajoutuer_page_vierge_si_ncessaire_au_fichier_impaires)
        {
        }

        /// <summary>
        /// Returns true for any file name and grid as written, so a caller testing the merge result
        /// always continues.
        /// </summary>
        public static bool Fn_Fusionner_PDF(string nomFichier, System.Windows.Forms.DataGridView LstvPDFAGroupper)
        {
            return true;
        }

        public static void Fn_Ajouter_WarterMark(string Chemin_du_document, string[] WatermarkText, string WatermarkImage, string WatermarkImage_centre, string[] Text_pour_pagination_haut, string[] Text_pour_pagination_bas)
        {
        }

        /// <summary>
        /// Signature, Protection and Impression arrive as int codes alongside the certificate path
        /// and password values.
        /// </summary>
        public static void Fn_Signer_Numeriquement(string Chemin_du_document, string Acces_certificat, string Mdp_Certificat, string MDP_utilisateur, string MDP_proprietaire, int Signature, int Protection, int Impression)
        {
        }
    }
}
