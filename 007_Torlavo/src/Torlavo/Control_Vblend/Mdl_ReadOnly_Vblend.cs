/*
 * Exposes one static method taking a read-only flag and an optional control collection.
 */
using System.Windows.Forms;

namespace Torlavo.Control_Vblend
{
    internal static class Mdl_ReadOnly_Vblend
    {
        public static void SetReadOnly_Vblend(bool ro, Control.ControlCollection controls = null)
        {
        }
    }
}
