// The appointment-adding window: not in the repository. Only its type is used (C_Synchro_Types's
// Traduction_FrameAjoutRDV takes one), so it is a plain empty form.
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class Frame_Ajout_RDV : Form
    {
    }
}
