/*
 * Declares a static routine for turning a PDF into images in a folder; its body is empty, so a
 * call changes nothing.
 */
using System.Collections.Generic;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes
{
    [StandardModule]
    public sealed class Mdl_Lancement_application
    {
        /// <summary>
        /// liste_fichiers_pdf is passed by ref but is left as given.
        /// </summary>
        public static void Lancer_Conversion_PDF_To_Images_dans_un_repertoire(
            string chemin_pdf_a_traiter,
            string rep_extraction,
            string nom_fichier_base,
            bool wait_fermerture,
            ref List<string> liste_fichiers_pdf)
        {
        }
    }
}
