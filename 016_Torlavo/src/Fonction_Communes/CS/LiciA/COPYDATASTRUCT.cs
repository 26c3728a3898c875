using System;
using System.Runtime.InteropServices;

namespace Torlavo.Fonction_Communes.CS.LiciA
{
    /// <summary>
    /// The Win32 COPYDATASTRUCT that WM_COPYDATA carries; field order and types follow its layout.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct COPYDATASTRUCT
    {
        public IntPtr dwData;
        public int cbData;
        public IntPtr lpData;
    }
}
