/*
 * Reads and sets DPI awareness and reads the system DPI through Win32 calls. Each public method
 * tries the newest API first and falls back to older ones when a call throws, for instance when an
 * entry point is missing. It reports -1 or false when nothing works. A SecurityException ends the
 * chain at once instead of falling back.
 */
using System;
using System.Runtime.InteropServices;
using System.Security;

namespace RalsaLin.Drawing
{
    internal static class WindowsInterop
    {
        [DllImport("User32.dll")]
        private static extern IntPtr GetThreadDpiAwarenessContext();

        [DllImport("User32.dll")]
        private static extern int GetAwarenessFromDpiAwarenessContext(IntPtr value);

        [DllImport("Shcore.dll")]
        private static extern int GetProcessDpiAwareness(
            IntPtr hprocess,
            out int value);

        [DllImport("User32.dll")]
        private static extern int IsProcessDPIAware();

        [DllImport("User32.dll")]
        private static extern int IsValidDpiAwarenessContext(IntPtr value);

        [DllImport("User32.dll")]
        private static extern int SetProcessDpiAwarenessContext(IntPtr value);

        [DllImport("Shcore.dll")]
        private static extern int SetProcessDpiAwareness(
            int value);

        [DllImport("User32.dll")]
        private static extern int SetProcessDPIAware();

        [DllImport("User32.dll")]
        private static extern int GetDpiForSystem();

        [DllImport("User32.dll")]
        private static extern IntPtr GetDC(IntPtr hWnd);

        [DllImport("User32.dll")]
        private static extern int ReleaseDC(IntPtr hWnd, IntPtr hDC);

        [DllImport("Gdi32.dll")]
        private static extern int GetDeviceCaps(IntPtr hdc, int index);

        public static readonly bool IsWindows = true;

        public static int GetDpiAwareness() // PROCESS_DPI_AWARENESS
        {
            if (!IsWindows)
                return -1;
            try
            {
                // Returns the awareness level of the calling thread's context. Any exception other
                // than SecurityException falls through to the process-wide query.
                return GetAwarenessFromDpiAwarenessContext(GetThreadDpiAwarenessContext());
            }
            catch (SecurityException)
            {
                return -1;  // No specified DpiAwarenessContext.
            }
            catch
            {
            }

            try
            {
                // A nonzero HRESULT means failure, which is reported as -1.
                if (GetProcessDpiAwareness(IntPtr.Zero, out int awareness) != 0)
                    awareness = -1;  // Unknown DPI awareness.
                return awareness;
            }
            catch
            {
            }
            try
            {
                // The oldest API only tells aware from unaware: it returns nonzero when aware and
                // zero when not.
                return IsProcessDPIAware();
            }
            catch
            {
            }
            return -1;  // Unknown DPI awareness.
        }

        public static bool SetDpiAwareness(int value) // PROCESS_DPI_AWARENESS
        {
            if (!IsWindows)
                return false;
            try
            {
                // Maps awareness values to the negative pseudo-handles of DPI awareness contexts:
                // 0 becomes -1, 1 becomes -2 and 2 becomes -3.
                return SetProcessDpiAwarenessContext((IntPtr)(-value - 1)) != 0;
            }
            catch (SecurityException)
            {
                return false;  // No specified DpiAwarenessContext.
            }
            catch
            {
            }

            try
            {
                // The older API accepts values only up to 2, so larger values are capped; success
                // is S_OK, which is zero.
                return SetProcessDpiAwareness(Math.Min(value, 2)) == 0; // S_OK
            }
            catch
            {
            }

            try
            {
                // This call can only switch awareness on, so the requested value is not used here.
                return SetProcessDPIAware() != 0;
            }
            catch
            {
            }
            return false;  // Unknown DPI awareness.
        }

        private static int GetLOGPIXELSY()
        {
            const int LOGPIXELSY = 90; // Logical pixels/inch in Y.

            // A zero window handle gets the device context of the whole screen, which is released
            // after the single query.
            IntPtr desktopWindow = GetDC(IntPtr.Zero);
            if (desktopWindow == IntPtr.Zero)
                return -1;

            int result = GetDeviceCaps(desktopWindow, LOGPIXELSY);
            ReleaseDC(IntPtr.Zero, desktopWindow);
            return result;
        }

#pragma warning disable CA1031 // Do not catch general exception types
        public static int GetDpi()
        {
            if (!IsWindows)
                return -1;
            // Preferred DpiAwarenessContext after Win10.
            try
            {
                // Any exception other than SecurityException falls back to the device-context
                // query.
                return GetDpiForSystem();
            }
            catch (SecurityException)
            {
                return -1;  // No specified DpiAwarenessContext.
            }
            catch
            {
            }

            // Older estimation is fine but not exactly the same as Win10 GetDpiForSystem().
            try
            {
                return GetLOGPIXELSY();
            }
            catch
            {
            }
            return -1;
        }
#pragma warning restore CA1031 // Do not catch general exception types
    }
}
