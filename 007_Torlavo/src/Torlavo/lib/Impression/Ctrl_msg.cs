using System.Windows.Forms;

namespace Torlavo.lib.Impression
{
    /// <summary>
    /// The message panel of the PDF steps (Mdl_Variables._Ctrl_msg, handed to Mdl_Fusion_PDF).
    /// </summary>
    internal class Ctrl_msg : UserControl
    {
    }
}
