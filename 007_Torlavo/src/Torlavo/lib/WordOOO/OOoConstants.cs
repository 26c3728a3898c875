using System.Runtime.CompilerServices;
using System.Windows.Forms;
using VB = Microsoft.VisualBasic;

namespace Torlavo.lib.WordOOO
{
    internal static partial class OOoConstants
    {
    }
}
