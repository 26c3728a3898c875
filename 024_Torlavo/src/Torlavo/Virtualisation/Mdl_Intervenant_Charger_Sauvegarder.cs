/*
 * One load and one save routine for dossier intervenants. Each takes a path and a database name
 * and does nothing with them.
 */
using Microsoft.VisualBasic;

namespace Torlavo.Virtualisation
{
    internal class Mdl_Intervenant_Charger_Sauvegarder
    {
        public static void Charger_VDossier_Client_General_Intervenants(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        public static void Sauvegarder_VDossier_Client_General_Intervenants(string chemin_base_de_donnee, string base_de_donnee)
        {
        }
    }
}
