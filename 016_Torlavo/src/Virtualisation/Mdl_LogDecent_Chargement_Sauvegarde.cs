/*
 * Pairs of loaders and savers for the LogDecent sections General, Actions, GrillEval, Resultats,
 * SurfLog, Documents and Annexes, each taking a database path and a database name. Every method
 * returns without reading its arguments or changing state, so none depends on another having run.
 */
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// No fields are kept; all members are static and called through the type name.
    /// </summary>
    public class Mdl_LogDecent_Chargement_Sauvegarde
    {
        /// <summary>
        /// Loaders begin with Charger_ and savers with Sauvegarde_, so a search for Sauvegarder_,
        /// as used in the other classes of this namespace, finds none here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_LogDecent_General(string chemin_base_donnees, string base_de_donnee)
        {
        }
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_LogDecent_Actions(string chemin_base_donnees, string base_de_donnee)
        {
        }
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_LogDecent_GrillEval(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_LogDecent_Resultats(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_LogDecent_SurfLog(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_LogDecent_Documents(string chemin_base_donnees, string base_de_donnee)
        {
        }
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarde_LogDecent_General(string chemin_base_donnees, string base_de_donnees)
        {
        }
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarde_LogDecent_Actions(string chemin_base_donnees, string base_de_donnees)
        {
        }

        /// <summary>
        /// The grid saver is spelled GriEval while its loader is Charger_LogDecent_GrillEval, so
        /// code pairing them by a shared suffix will not match these two.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarde_LogDecent_GriEval(string chemin_base_donnees, string base_de_donnees)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarde_LogDecent_Resultats(string chemin_base_donnees, string base_de_donnees)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarde_LogDecent_SurfLog(string chemin_base_donnees, string base_de_donnees)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarde_LogDecent_Documents(string chemin_base_donnees, string base_de_donnees)
        {
        }

        /// <summary>
        /// The Annexes pair comes after the savers instead of with the other loaders; the position
        /// has no effect, and like the rest they return at once.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_LogDecent_Annexes(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// The last parameter here is base_de_donnee, while the other savers take base_de_donnees;
        /// callers passing arguments by position see no difference.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarde_LogDecent_Annexes(string chemin_base_donnees, string base_de_donnee)
        {
        }


    }

}
