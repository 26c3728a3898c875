using System.Windows.Forms;

namespace Torlavo.Logiciel_Dessin
{
    // The plan dialogs for the image size, the lettering, the hatching and the filling. Only their
    // names are used (by the translation routines and Mdl_Plan_FonctionsPublics).
    internal class FramePlans_TailleImage : Form { }
    internal class FramePlans_Lettrage : Form { }
    internal class FramePlans_Hachurage : Form { }
    internal class FramePlans_Remplissage : Form { }
}
