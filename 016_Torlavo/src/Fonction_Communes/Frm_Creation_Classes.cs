using System.Windows.Forms;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// The debug helper window that C_Debug keeps a reference to (nothing opens it): a plain
    /// window.
    /// </summary>
    internal class Frm_Creation_Classes : Form
    {
    }
}
