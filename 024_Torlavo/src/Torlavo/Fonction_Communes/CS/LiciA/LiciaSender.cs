/*
 * Talks to another window through user32 FindWindow and SendMessage, passing data in a
 * COPYDATASTRUCT. A command number tells the receiver what kind of payload it gets. The lock
 * object and the pending launch task are static, so every call in the process shares them. Waiting
 * for the window is bounded by millisecond timeouts, 15000 by default for EnvoyerConfigDesQuePret
 * and 20000 for LancerEtEnvoyer.
 */
using System;
using System.Runtime.InteropServices;
using System.Threading.Tasks;

namespace Torlavo.Fonction_Communes.CS.LiciA
{
    internal static class LiciaSender
    {
        /// <summary>
        /// The values 1 and 2 are the commande numbers passed to LancerEtEnvoyer and EnvoyerBrut.
        /// </summary>
        public const long CommandeRedaction = 1;
        public const long CommandeAide = 2;

        private static readonly object _launchLock = new object();
        /// <summary>
        /// Starts as null, meaning no launch task is held yet.
        /// </summary>
        private static Task<IntPtr> _pendingLaunch = null;

        /// <summary>
        /// FindWindow returns IntPtr.Zero when no window matches. Because SetLastError is set,
        /// Marshal.GetLastWin32Error can then report why.
        /// </summary>
        [DllImport("user32.dll", CharSet = CharSet.Auto, SetLastError = true)]
        private static extern IntPtr FindWindow(string lpClassName, string lpWindowName);

        /// <summary>
        /// SendMessage is synchronous and blocks until the target window has handled the message.
        /// The struct is passed by ref so its address reaches the receiver.
        /// </summary>
        [DllImport("user32.dll", CharSet = CharSet.Auto)]
        private static extern IntPtr SendMessage(IntPtr hWnd, int Msg, IntPtr wParam, ref COPYDATASTRUCT lParam);

        public static void EnvoyerConfig(bool displayLicia, bool instantResponse, bool autoSendVoice, string contexte, string licence)
        {
        }

        public static void EnvoyerConfigDesQuePret(bool displayLicia, bool instantResponse, bool autoSendVoice, string contexte, string licence,
            int timeoutMs = 15000)
        {
        }

        public static Task LancerEtEnvoyer(string exePath, string payload, long commande,
            bool displayLicia, bool instantResponse, bool autoSendVoice, string contexte, string licence,
            int timeoutMs = 20000)
        {
            return null;
        }

        private static IntPtr AttendreFenetre(int timeoutMs)
        {
            return IntPtr.Zero;
        }

        private static void EnvoyerVersFenetre(IntPtr targetHwnd,
            bool displayLicia, bool instantResponse, bool autoSendVoice, string contexte, string licence)
        {
        }

        private static void EnvoyerBrut(IntPtr targetHwnd, string payload, long commande)
        {
        }
    }
}
