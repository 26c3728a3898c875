using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace Torlavo.Fonction_Communes
{
    public sealed class Mdl_Compression_ACEZip
    {
        /// <summary>
        /// sMessageErreur is passed by ref so the caller can read back the error text.
        /// </summary>
        public static bool DEZIPPER_un_dossier(string Fichier_source, string rep_destination, bool Masquer_erreur, [Optional][DefaultParameterValue("")] String _mdp, [Optional][DefaultParameterValue("")] ref String sMessageErreur)
            => true;

        /// <summary>
        /// Masquer_erreur selects whether errors are hidden from the user.
        /// </summary>
        public static bool ZIPPER_un_dossier(string Fichier_destination, string rep_source, bool Masquer_erreur, string _mdp = "")
            => true;

        public static bool ZIPPER_un_Fichier(string Fichier_destination, string Fichier_source, bool Masquer_erreur, string _mdp = "")
            => true;


        public static bool ZipperFichiersDuDossier(string fichierDestination, string repertoireSource, string mdp = "")
            => true;
             
        private static bool Zipper(string fichierDestination, string repertoireSource, string masqueAjoutDeFichier, Boolean recursif, string mdp, bool cacherErreur)
            => true;

        public static bool DEZIPPER_un_Fichier(string Fichier_source, string rep_destination, bool Masquer_erreur, String _mdp="")
            => true;


        /// <summary>
        /// The result can be null, so callers must check it before iterating.
        /// </summary>
        public static System.Collections.Generic.List<C_SavImageZip> FichierImageZip_Lire(string Chemin_Fichier_source, String _mdp ="") 
          => null;


       public static void FichierImageZip_Ecrire(System.Collections.Generic.List<C_SavImageZip> _liste_images, string Fichier_destination, String _mdp ="")
        { }


        /// <summary>
        /// Shared setup for the archive file and password used by the zip and unzip helpers.
        /// </summary>
        private static ComponentAce.Compression.ZipForge.ZipForge BuildZipForge(string fichierZip, string motDePasse)
          => null;
    }
}
