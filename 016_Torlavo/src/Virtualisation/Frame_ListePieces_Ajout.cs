// The room-adding window of the room list. Only its type is used
// (Mdl_Frame_ListePieces.FormulaireAjout): a plain empty form.
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class Frame_ListePieces_Ajout : Form
    {
    }
}
