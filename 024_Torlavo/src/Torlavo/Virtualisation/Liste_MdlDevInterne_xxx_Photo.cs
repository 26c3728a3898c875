/*
 * Offers two static methods: one takes an index and returns a DataTable, the other takes a file
 * name and returns an int.
 */
namespace Torlavo.Virtualisation
{
    using System.Data;
    using System.Runtime.CompilerServices;

    internal class Liste_MdlDevInterne_xxx_Photo
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static DataTable Creer_MdlDevInterne_xxx_Photo(int _index)
        {
            // Gives null for every _index, so callers must check before reading rows.
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int Get_index_module(string _nom_fichier)
        {
            // Gives 0 for every _nom_fichier, null included.
            return 0;
        }
    }
}
