using System;
using System.Drawing;
using System.Drawing.Imaging;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// Image helpers of the common functions: export of a picture as a JPEG file, and the memory
    /// collection run before a large picture replaces another.
    /// </summary>
    public static class C_Images
    {
        /// <summary>Writes the image as a JPEG file, replacing an older one; false when it failed.</summary>
        public static bool Export_Image_JPG(Image image, string fichier)
        {
            try
            {
                Mdl_Operations_Fichiers.Supprimer_delete_fichier(fichier, true);
                image.Save(fichier, ImageFormat.Jpeg);
                return true;
            }
            catch (Exception ex)
            {
                Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex, 1);
                return false;
            }
        }

        /// <summary>
        /// Frees the memory of the images no longer used. With Analyse (procedures under
        /// watch), the memory before and after goes to the debug log.
        /// </summary>
        public static void System_GC_Collect_Analyse(bool Analyse, bool Attendre_finaliseurs)
        {
            long avant = Analyse ? GC.GetTotalMemory(false) : 0;
            GC.Collect();
            if (Attendre_finaliseurs)
                GC.WaitForPendingFinalizers();
            if (Analyse)
                Mdl_Debug.Ajouter_log_dans_fichier_mode_debug_txt("GC_Collect : " + avant + " -> " + GC.GetTotalMemory(false));
        }
    }
}
