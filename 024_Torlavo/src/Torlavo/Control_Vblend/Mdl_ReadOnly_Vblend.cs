/*
 * Offers one static method taking a read-only flag and an optional control collection that
 * defaults to null.
 */
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Control_Vblend
{
    [StandardModule]
    internal sealed class Mdl_ReadOnly_Vblend
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void SetReadOnly_Vblend(bool ro, Control.ControlCollection controls = null)
        {
        }
    }
}
