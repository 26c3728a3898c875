/*
 * Holds static state for a second document back-end: the form passed to Init, a late-bound
 * application object and a boolean flag, each starting at its default value.
 */
using Microsoft.Win32;
using NHunspell;
using System.IO.Compression;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Torlavo.lib.WordOOO
{
    public class ClassOooWriter
    {
        private static Form _parentForm = null;
        /// <summary>
        /// Held as object, like the Word instance, and null until assigned.
        /// </summary>
        private static object _oooApp = null;
        private static bool _isAlreadyThrown = false;

        public ClassOooWriter()
        {
        }

        static ClassOooWriter()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Init(Form form)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static object[] Initialisation_Openoffice()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string PathConverter(string windowsPath)
        {
            return null;
        }
    }
}
