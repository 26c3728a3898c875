/*
 * Declares static backup archiving for a file, with retention count, target folder, zip, delete
 * and extension options, and for text content. As written, both methods return null.
 */
using Microsoft.VisualBasic;


namespace Torlavo.Fonction_Communes
{
    public sealed class Mdl_Compression_Archivage
    {
        public static string Archiver_fichier_Backup(string _chemin, int _nb_de_fichier_a_conserver, string _repertoire_de_sauvegarde, bool Zipper_fichier, bool Delete_After, bool Backup_dossier_egalement, string Nom_fichier_sauvegarde_sans_extension, string ExtensionCompression = "7z")
            => null;


        public static string Archiver_texte_Backup(string _texte, int _nb_de_fichier_a_conserver, string _repertoire_de_sauvegarde, string Nom_fichier_sauvegarde)
            => null;
    }
}
