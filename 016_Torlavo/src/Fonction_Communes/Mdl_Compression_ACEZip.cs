/*
 * Wraps ZipForge archives. BuildZipForge binds an instance to an archive path and a password. Each
 * operation opens that instance in Open or Create mode, sets BaseDir, then extracts or adds files.
 * Failures are caught, reported through Mdl_Debug.Message_erreur with display enabled unless
 * masked, and turned into a false result.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace Torlavo.Fonction_Communes
{
    public sealed class Mdl_Compression_ACEZip
    {
        /// <summary>
        /// Extracts every entry matching "*.*" under rep_destination, which becomes BaseDir, so
        /// extraction is placed relative to that folder.
        /// </summary>
        public static bool DEZIPPER_un_dossier(string Fichier_source, string rep_destination, bool Masquer_erreur, [Optional][DefaultParameterValue("")] String _mdp, [Optional][DefaultParameterValue("")] ref String sMessageErreur)
        {
            try
            {
                using (var zip = BuildZipForge(Fichier_source, _mdp))
                {
                    zip.OpenArchive(System.IO.FileMode.Open);
                    zip.BaseDir = rep_destination;
                    zip.ExtractFiles("*.*");
                }
                return true;
            }
            catch (Exception ex)
            {
                // The message is written only on failure. On success the caller's variable keeps
                // whatever it held before.
                sMessageErreur = ex.Message;
                Mdl_Debug.Message_erreur("Décompression de " + Fichier_source, ex, 0, !Masquer_erreur);
                return false;
            }
        }

        /// <summary>
        /// Recursive over the whole tree with mask "*". Stored names are relative to rep_source.
        /// </summary>
        public static bool ZIPPER_un_dossier(string Fichier_destination, string rep_source, bool Masquer_erreur, string _mdp = "")
            => Zipper(Fichier_destination, rep_source, "*", true, _mdp, Masquer_erreur);

        /// <summary>
        /// GetFullPath runs before GetDirectoryName, so a bare name still yields a folder. For
        /// example, "rapport.pdf" with current directory C:\w gives BaseDir C:\w and mask
        /// "rapport.pdf", with no recursion.
        /// </summary>
        public static bool ZIPPER_un_Fichier(string Fichier_destination, string Fichier_source, bool Masquer_erreur, string _mdp = "")
            => Zipper(Fichier_destination, System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(Fichier_source)), System.IO.Path.GetFileName(Fichier_source), false, _mdp, Masquer_erreur);


        /// <summary>
        /// Adds top-level files only, and errors are never shown (cacherErreur is true).
        /// </summary>
        public static bool ZipperFichiersDuDossier(string fichierDestination, string repertoireSource, string mdp = "")
            => Zipper(fichierDestination, repertoireSource, "*", false, mdp, true);
             
        /// <summary>
        /// BaseDir is set before any AddFiles call, so entries are stored relative to
        /// repertoireSource. When recursif is true, each nested folder returned by AllDirectories
        /// gets the same mask applied once.
        /// </summary>
        private static bool Zipper(string fichierDestination, string repertoireSource, string masqueAjoutDeFichier, Boolean recursif, string mdp, bool cacherErreur)
        {
            try
            {
                using (var zip = BuildZipForge(fichierDestination, mdp))
                {
                    zip.OpenArchive(System.IO.FileMode.Create);
                    zip.BaseDir = repertoireSource;
                    zip.AddFiles(System.IO.Path.Combine(repertoireSource, masqueAjoutDeFichier));
                    if (recursif)
                        foreach (string dossier in System.IO.Directory.GetDirectories(repertoireSource, "*", System.IO.SearchOption.AllDirectories))
                            zip.AddFiles(System.IO.Path.Combine(dossier, masqueAjoutDeFichier));
                }
                return true;
            }
            catch (Exception ex)
            {
                Mdl_Debug.Message_erreur("Compression de " + repertoireSource, ex, 0, !cacherErreur);
                return false;
            }
        }

        /// <summary>
        /// Same as DEZIPPER_un_dossier, but the error message is discarded and only the boolean is
        /// returned.
        /// </summary>
        public static bool DEZIPPER_un_Fichier(string Fichier_source, string rep_destination, bool Masquer_erreur, String _mdp="")
        {
            string message = "";
            return DEZIPPER_un_dossier(Fichier_source, rep_destination, Masquer_erreur, _mdp, ref message);
        }


        public static System.Collections.Generic.List<C_SavImageZip> FichierImageZip_Lire(string Chemin_Fichier_source, String _mdp ="") 
          => null;


       public static void FichierImageZip_Ecrire(System.Collections.Generic.List<C_SavImageZip> _liste_images, string Fichier_destination, String _mdp ="")
        { }


        /// <summary>
        /// A null password becomes an empty string before it is given to ZipForge.
        /// </summary>
        private static ComponentAce.Compression.ZipForge.ZipForge BuildZipForge(string fichierZip, string motDePasse)
          => new ComponentAce.Compression.ZipForge.ZipForge { FileName = fichierZip, Password = motDePasse ?? "" };
    }
}
