using System;
using System.Runtime.InteropServices;

namespace Torlavo.Fonction_Communes.CS.LiciA
{
    /// <summary>
    /// State of the LiciA window that LiciaSender waits for before it sends its configuration.
    /// </summary>
    internal static class NetWorkRestant
    {
        [DllImport("user32.dll")]
        private static extern bool IsWindowVisible(IntPtr hWnd);

        [DllImport("user32.dll")]
        private static extern bool IsHungAppWindow(IntPtr hWnd);

        /// <summary>True once the window is shown and answers its messages.</summary>
        public static bool LiciaEstPret(IntPtr h)
        {
            return h != IntPtr.Zero && IsWindowVisible(h) && !IsHungAppWindow(h);
        }
    }
}
