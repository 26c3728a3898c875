/*
 * Loaders and savers for the air-conditioning dossier, one pair per section (General, Information,
 * Batiment, Documentation, Unite, Verifications, Dimensionnement, Recommandations), each taking a
 * database path and a database name. Every loader returns true whatever strings it receives,
 * including null or empty ones. Every saver returns without doing anything. No call depends on
 * another having run first, and no state is shared between them.
 */
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// All members are static and the class holds no fields, so creating an instance gives nothing
    /// beyond access through the type name.
    /// </summary>
    public class Mdl_Climatisation_Chargement_Sauvegarde
    {


        /// <summary>
        /// A caller that stops on a false result never stops here, since an empty or null path
        /// still yields true.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool Charger_Climatisation_General(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool Charger_Climatisation_Information(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool Charger_Climatisation_Batiment(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool Charger_Climatisation_Documentation(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool Charger_Climatisation_Unite(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool Charger_Climatisation_Verifications(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        /// <summary>
        /// Sizing loads the same way as the sections above: neither argument is read and the result
        /// is true.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool Charger_Climatisation_Dimensionnement(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool Charger_Climatisation_Recommandations(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }


        /// <summary>
        /// The savers are void and report nothing back, so a caller cannot tell from the call
        /// whether a section was written. They are listed in a different order from the loaders,
        /// which changes nothing because none of them has side effects.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Climatisation_General(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Climatisation_Documentation(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Climatisation_Batiment(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Climatisation_Information(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Climatisation_Unite(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Climatisation_Verifications(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Climatisation_Dimensionnement(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// Recommendations close both lists. Like its loader, this saver takes the path first and
        /// the name second, the order every method in the class uses.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Climatisation_Recommandations(string chemin_base_donnees, string base_de_donnee)
        {
        }



    }

}
