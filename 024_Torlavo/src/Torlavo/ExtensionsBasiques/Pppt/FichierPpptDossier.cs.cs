using Newtonsoft.Json;

namespace Torlavo.ExtensionsBasiques.Pppt
{
    /// <summary>
    /// Fichier compagnon du dossier : 3PT.json porte l'id marié du jumelage.
    /// </summary>
    internal static class FichierPpptDossier
    {
        /// <summary>
        /// Nom du fichier compagnon du dossier jumelé, 3PT.json.
        /// </summary>
        public const string NomFichier = "3PT.json";

        /// <summary>
        /// Construit le chemin du fichier compagnon dans le dossier client.
        /// </summary>
        /// <param name="dossierClient">Dossier client contenant le fichier 3PT.json.</param>
        /// <returns>Chemin complet du fichier compagnon.</returns>
        public static string Chemin(string dossierClient)
        {
            // The file is always named NomFichier and sits directly in the client folder.
            return default(string);
        }

        /// <summary>
        /// Lit l'id marié mémorisé dans le fichier compagnon du dossier client.
        /// </summary>
        /// <param name="dossierClient">Dossier client d'où lire l'id du jumelage.</param>
        public static string LireId(string dossierClient)
        {
            // Reads the married id that EcrireId stored.
            return default(string);
        }

        /// <summary>
        /// Écrit l'id marié du jumelage dans le fichier compagnon.
        /// </summary>
        /// <param name="dossierClient">Dossier client où écrire l'id du jumelage.</param>
        /// <param name="id">Identifiant du dossier</param>
        public static void EcrireId(string dossierClient, string id)
        {
        }

        /// <summary>
        /// Supprime le fichier compagnon du dossier.
        /// </summary>
        /// <param name="dossierClient">Dossier client du fichier à supprimer.</param>
        public static void Supprimer(string dossierClient)
        {
        }

    }
}
