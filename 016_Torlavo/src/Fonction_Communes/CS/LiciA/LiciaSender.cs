/*
 * Locates the LiciA main window with FindWindow (class "TFMainForm", title "LiciA") and sends it
 * strings through WM_COPYDATA. EnvoyerConfig sends at once, EnvoyerConfigDesQuePret polls in the
 * background until the window also passes NetWorkRestant.LiciaEstPret, and LancerEtEnvoyer starts
 * the executable and sends once the window appears. Every send goes through EnvoyerVersFenetre and
 * then EnvoyerBrut. The launch wait task is kept in _pendingLaunch, which is only touched inside
 * lock (_launchLock).
 */
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading.Tasks;

namespace Torlavo.Fonction_Communes.CS.LiciA
{
    /// <summary>
    /// Envoi de données APP → LiciA via WM_COPYDATA.
    /// </summary>
    public static class LiciaSender
    {
        // Commandes LiciA
        public const long CommandeRedaction = 1L;
        /// <summary>
        /// Either code can be passed as commande to LancerEtEnvoyer and travels in the message's
        /// dwData field; settings strings always go with CommandeRedaction.
        /// </summary>
        public const long CommandeAide = 2L;

        [DllImport("user32.dll", SetLastError = true, CharSet = CharSet.Auto)]
        private static extern IntPtr FindWindow(string lpClassName, string lpWindowName);

        [DllImport("user32.dll", CharSet = CharSet.Auto)]
        private static extern IntPtr SendMessage(
            IntPtr hWnd, int Msg, IntPtr wParam, ref COPYDATASTRUCT lParam);

        // ── Envoi sur instance déjà ouverte ──────────────────

        public static void EnvoyerConfig(
            bool displayLicia, bool instantResponse, bool autoSendVoice,
            string contexte, string licence)
        {
            var h = FindWindow("TFMainForm", "LiciA");
            if (h == IntPtr.Zero) return;
            EnvoyerVersFenetre(h, displayLicia, instantResponse, autoSendVoice, contexte, licence);
        }

        // ── Attendre que LiciA soit prêt avant d'envoyer ─────

        public static void EnvoyerConfigDesQuePret(
            bool displayLicia, bool instantResponse, bool autoSendVoice,
            string contexte, string licence, int timeoutMs = 15000)
        {
            object launchLock = LiciaSender._launchLock;
            lock (launchLock)
            {
                // Clearing under the lock drops any launch task recorded by LancerEtEnvoyer before
                // this new wait starts.
                LiciaSender._pendingLaunch = null;
            }
            // Neither awaited nor returned, so callers cannot tell whether the config was
            // delivered; any exception is swallowed by the outer catch.
            Task.Run(delegate()
            {
                try
                {
                    int elapsed = 0;
                    const int pas = 800;
                    try
                    {
                        // elapsed counts only the sleeps, not lookup time: with 15000 ms and steps
                        // of 800, checks run at 0, 800, …, 14400, at most 19 attempts.
                        while (elapsed < timeoutMs)
                        {
                            IntPtr h = FindWindow("TFMainForm", "LiciA");
                            if (h != IntPtr.Zero)
                            {
                                // A found window is not enough; the send waits until LiciaEstPret
                                // returns true for that handle, otherwise it sleeps and retries.
                                if (NetWorkRestant.LiciaEstPret(h))
                                {
                                    LiciaSender.EnvoyerVersFenetre(h, displayLicia, instantResponse, autoSendVoice, contexte, licence);
                                    break;
                                }
                            }
                            System.Threading.Thread.Sleep(pas);
                            elapsed += pas;
                        }
                    }
                    finally
                    {
                        object launchLock2 = LiciaSender._launchLock;
                        lock (launchLock2)
                        {
                            LiciaSender._pendingLaunch = null;
                        }
                    }
                }
                catch
                {
                }
            });
        }

        // ── Lancer LiciA + envoyer sur son apparition ─────────

        public static Task LancerEtEnvoyer(
            string exePath, string payload, long commande,
            bool displayLicia, bool instantResponse, bool autoSendVoice,
            string contexte, string licence, int timeoutMs = 20000)
        {
            // Started synchronously before the wait task, so a failing Process.Start throws to the
            // caller and nothing is recorded.
            Process.Start(exePath);
            Task<IntPtr> launch = Task.Run(delegate()
            {
                return LiciaSender.AttendreFenetre(timeoutMs);
            });
            object launchLock = _launchLock;
            lock (launchLock)
            {
                _pendingLaunch = launch;
            }
            // The returned task ends after the sends: settings first, then the optional payload;
            // nothing is sent if no window appeared within timeoutMs.
            return launch.ContinueWith(delegate(Task<IntPtr> t)
            {
                IntPtr h = t.Result;
                if (h != IntPtr.Zero)
                {
                    EnvoyerVersFenetre(h, displayLicia, instantResponse, autoSendVoice, contexte, licence);
                    if (!string.IsNullOrEmpty(payload))
                    {
                        EnvoyerBrut(h, payload, commande);
                    }
                }
            });
        }

        // ── Internes ─────────────────────────────────────────

        private static readonly object _launchLock = new object();
        private static Task<IntPtr> _pendingLaunch = null;

        private static IntPtr AttendreFenetre(int timeoutMs)
        {
            var sw = Stopwatch.StartNew();
            // Polls every 100 ms against a Stopwatch, so the timeout counts real time; IntPtr.Zero
            // means the window never appeared.
            while (sw.ElapsedMilliseconds < timeoutMs)
            {
                var h = FindWindow("TFMainForm", "LiciA");
                if (h != IntPtr.Zero) return h;
                System.Threading.Thread.Sleep(100);
            }
            return IntPtr.Zero;
        }

        private static void EnvoyerVersFenetre(
            IntPtr targetHwnd, bool displayLicia, bool instantResponse,
            bool autoSendVoice, string contexte, string licence)
        {
            // Example: true, false, true, contexte "ctx", licence "L1" gives "-s1,0,1,ctx,L1".
            string payload =
                $"-s{(displayLicia ? 1 : 0)},{(instantResponse ? 1 : 0)},{(autoSendVoice ? 1 : 0)}" +
                $",{contexte},{licence}";
            LiciaSender.EnvoyerBrut(targetHwnd, payload, CommandeRedaction);
        }

        private static void EnvoyerBrut(IntPtr targetHwnd, string payload, long commande)
        {
            StringBuilder chaine = new StringBuilder(payload);
            // One block holds a copy of the struct followed by the UTF-16 text and a null
            // terminator: for "abc", the struct size plus 8 bytes, which is also cbData.
            IntPtr sPointer = Marshal.AllocCoTaskMem(Marshal.SizeOf(typeof(COPYDATASTRUCT)) + (chaine.Length + 1) * sizeof(char));

            COPYDATASTRUCT msgPart = new COPYDATASTRUCT();
            msgPart.dwData = (IntPtr)commande;
            msgPart.lpData = sPointer;
            msgPart.cbData = sizeof(char) * (chaine.Length + 1);

            Marshal.StructureToPtr(msgPart, sPointer, true);
            // lpData moves past the struct copy to where the text is written; SendMessage receives
            // the local msgPart, not the copy in the block.
            msgPart.lpData = (IntPtr)((long)sPointer + (long)Marshal.SizeOf(msgPart));
            Marshal.Copy(chaine.ToString().ToCharArray(), 0, msgPart.lpData, chaine.Length);
            Marshal.WriteInt16(msgPart.lpData, chaine.Length * sizeof(char), 0);

            // 0x4A is WM_COPYDATA; SendMessage blocks until the receiver has handled it, so the
            // block can be freed on the next line.
            SendMessage(targetHwnd, 0x4A, IntPtr.Zero, ref msgPart);
            Marshal.FreeCoTaskMem(sPointer);
        }
    }
}
