// The appointment-adding window. Only its type is used (C_Synchro_Types's Traduction_FrameAjoutRDV
// takes one): a plain empty form.
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class Frame_Ajout_RDV : Form
    {
    }
}
