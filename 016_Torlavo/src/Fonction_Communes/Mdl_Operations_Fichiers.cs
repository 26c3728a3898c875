using System;
using System.Diagnostics;
using System.IO;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// Operations on files and folders that the programs call unqualified (VB imports the
    /// namespace, C# <c>using static</c>). Paths keep the separator their caller wrote: a folder
    /// returned here ends with it, so a name can be appended straight after.
    /// </summary>
    [StandardModule]
    public sealed class Mdl_Operations_Fichiers
    {
        public static bool FO_FileExists(string fichier)
        {
            return !string.IsNullOrEmpty(fichier) && File.Exists(fichier);
        }

        /// <summary>Copies the file, replacing the destination; false when it failed.</summary>
        public static bool FO_FileCopy(string source, string destination)
        {
            try
            {
                File.Copy(source, destination, true);
                return true;
            }
            catch (Exception ex)
            {
                Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex, 1);
                return false;
            }
        }

        /// <summary>Moves the file, replacing the destination; false when it failed.</summary>
        public static bool FO_FileMove(string source, string destination)
        {
            try
            {
                if (File.Exists(destination))
                    File.Delete(destination);
                File.Move(source, destination);
                return true;
            }
            catch (Exception ex)
            {
                Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex, 1);
                return false;
            }
        }

        /// <summary>Creates the folder and its parents when absent; false when it could not be made.</summary>
        public static bool Creer_dossier(string repertoire)
        {
            if (string.IsNullOrEmpty(repertoire))
                return false;
            try
            {
                Directory.CreateDirectory(repertoire);
                return true;
            }
            catch (Exception ex)
            {
                Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex, 1);
                return false;
            }
        }

        /// <summary>
        /// Deletes the file if it exists. Forcer clears a read-only attribute first. False when
        /// the file is still there.
        /// </summary>
        public static bool Supprimer_delete_fichier(string fichier, bool Forcer = false)
        {
            try
            {
                if (!FO_FileExists(fichier))
                    return true;
                if (Forcer)
                    File.SetAttributes(fichier, FileAttributes.Normal);
                File.Delete(fichier);
                return true;
            }
            catch (Exception ex)
            {
                Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex, 1);
                return false;
            }
        }

        private static int Position_dernier_separateur(string chemin)
        {
            return chemin.LastIndexOfAny(new[] { '\\', '/' });
        }

        /// <summary>The folder of a file path, separator included ("C:\a\b.txt" gives "C:\a\").</summary>
        public static string Selectionner_repertoire_d_un_fichier(string chemin)
        {
            if (string.IsNullOrEmpty(chemin))
                return "";
            int i = Position_dernier_separateur(chemin);
            return i < 0 ? "" : chemin.Substring(0, i + 1);
        }

        /// <summary>The file name with its extension ("C:\a\b.txt" gives "b.txt").</summary>
        public static string Selectionner_fichier_nom_avec_extension(string chemin)
        {
            if (string.IsNullOrEmpty(chemin))
                return "";
            return chemin.Substring(Position_dernier_separateur(chemin) + 1);
        }

        /// <summary>The file name without folder or extension ("C:\a\b.txt" gives "b").</summary>
        public static string Selectionner_fichier_nom_sans_extension(string chemin)
        {
            string nom = Selectionner_fichier_nom_avec_extension(chemin);
            int i = nom.LastIndexOf('.');
            return i <= 0 ? nom : nom.Substring(0, i);
        }

        /// <summary>The extension without its dot ("C:\a\b.txt" gives "txt"), "" when there is none.</summary>
        public static string Selectionner_fichier_extension(string chemin)
        {
            string nom = Selectionner_fichier_nom_avec_extension(chemin);
            int i = nom.LastIndexOf('.');
            return i < 0 ? "" : nom.Substring(i + 1);
        }

        /// <summary>
        /// Ends a folder path with a separator when it has none, so that a file name can be
        /// appended. Antislash_Windows adds "\"; otherwise the separator the path already uses.
        /// </summary>
        public static string SecuriteAntiSlashAbsent(string repertoire, bool Antislash_Windows)
        {
            if (string.IsNullOrEmpty(repertoire) || repertoire.EndsWith("\\") || repertoire.EndsWith("/"))
                return repertoire ?? "";
            if (!Antislash_Windows && repertoire.Contains("/") && !repertoire.Contains("\\"))
                return repertoire + "/";
            return repertoire + "\\";
        }

        /// <summary>Opens a folder, a file or an address with the program the system gives it.</summary>
        public static void Shell_Simple_OpenExplorer_OpenURL(string chemin_ou_url)
        {
            try
            {
                Process.Start(new ProcessStartInfo(chemin_ou_url) { UseShellExecute = true });
            }
            catch (Exception ex)
            {
                Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex, 1);
            }
        }
    }
}
