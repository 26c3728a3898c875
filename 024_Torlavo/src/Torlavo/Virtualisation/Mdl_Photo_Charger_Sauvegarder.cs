/*
 * A single load and save pair for dossier photos. Both bodies are empty, so neither call reads nor
 * writes any data.
 */
using Microsoft.VisualBasic;

namespace Torlavo.Virtualisation
{
    internal class Mdl_Photo_Charger_Sauvegarder
    {

        // PHOTOS DIVERSES
        public static void Charger_VDossier_Client_Photo(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        public static void Sauvegarder_VDossier_Client_Photo(string chemin_base_de_donnee, string base_de_donnee)
        {
        }
    }
}
