/*
 * Three static entry points: importing field dossiers into a database, gathering a table with its
 * sub-tables, and emptying the ADEME tables. Each returns without reading its arguments or
 * changing anything.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public static class Mdl_Importation_bases
    {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Importer_Dossier_terrain(string chemin_base_de_donnee, string base_de_donnee, List<string> _liste_missions_a_importer, bool _Check_supprimer_donnees_avant)
        {
        }



        /// <summary>
        /// _liste_tables is passed by ref but is neither reassigned nor added to, so the caller's
        /// list is unchanged.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void AddTableEtSousTables(string chemin_base_de_donnee, string _table_a_importer, ref List<string> _liste_tables)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Vider_ADEME_Tables(string chemin_base_de_donnee)
        {
        }



    }
}
