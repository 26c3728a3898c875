// The error window that ClassException.ShowDialogInternal_tr is handed; no member of it is used: a
// plain form.
using System.Windows.Forms;

namespace Torlavo.Fonction_Communes
{
    public class FormException : Form
    {
    }
}
