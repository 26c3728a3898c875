// The grid helper that Frm_Changer_Langue.Ajouter_une_ligne hands on to.
// It fills a row: the check, the text, the value.
using System.Windows.Forms;

namespace Torlavo.Controles
{
    public static class C_DGDV
    {
        public static void Ajouter_Une_Ligne(ref DataGridView DTGV, bool _check, string _Value, int _Valeur_Value)
        {
            int index = DTGV.Rows.Add();
            DTGV.Rows[index].Cells[0].Value = _check;
            DTGV.Rows[index].Cells[1].Value = _Value;
            DTGV.Rows[index].Cells[2].Value = _Valeur_Value;
        }
    }
}
