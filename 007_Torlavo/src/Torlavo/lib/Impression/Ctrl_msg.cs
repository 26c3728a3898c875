using System.Windows.Forms;

namespace Torlavo.lib.Impression
{
    /// <summary>
    /// The message panel of the PDF steps (Mdl_Variables._Ctrl_msg, handed to Mdl_Fusion_PDF), declared
    /// nowhere in the parts; the files call none of its members.
    /// </summary>
    internal class Ctrl_msg : UserControl
    {
    }
}
