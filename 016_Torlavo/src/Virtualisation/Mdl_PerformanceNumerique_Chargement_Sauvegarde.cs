/*
 * Empty load and save entry points for a general section and for annexes, each taking a database
 * path and name and returning without effect.
 */
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class Mdl_PerformanceNumerique_Chargement_Sauvegarde
    {

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_General(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_General(string chemin_base_donnees, string base_de_donnees)
        {
        }

		/// <summary>
		/// The saver names differ in form, Sauvegarder_General against Sauvegarde_Annexes, so
		/// callers must use each as spelled.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public static void Charger_Annexes(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarde_Annexes(string chemin_base_donnees, string base_de_donnees)
        {
        }

    }

}
