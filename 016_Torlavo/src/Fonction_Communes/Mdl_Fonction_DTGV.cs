/*
 * Declares helpers to save and restore DataGridView column properties and to convert ListView or
 * DataGridView contents into a DataTable. As written, the converters and the save method return
 * null, and the restore method does nothing.
 */
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
namespace Torlavo.Fonction_Communes
{
    public sealed class Mdl_Fonction_DTGV
    {
        public static List<C_DTGV_liste_colonnes> Sauvegarder_proprietes_colonnes(System.Windows.Forms.DataGridView _DTGV)
            => null;

        public static void Sauvegarder_proprietes_colonnes_restaurer(ref System.Windows.Forms.DataGridView _DTGV, List<C_DTGV_liste_colonnes> _liste)
        {
        }

        public static DataTable ListView_To_DataTable(ListView _Lv)
            => null;

         public static DataTable DataGridView__DataTable_DTGV_To_dt(DataGridView _DTGV, string _Name_Table ="Table_1", bool NP_Eporter_colonnes_Masquees = true)
        => null;
    }
}
