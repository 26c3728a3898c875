/*
 * A Windows Forms dialog with one capture button and declared Win32 entry points for reading the
 * screen. Through these, it can take the desktop window's handle, get that window's device
 * context, query the context's attributes, copy a block of pixels with BitBlt, and then release
 * the context. TakeScreenshot yields a Bitmap. The static ImageCapturee field lets code outside
 * the form reach an image after the dialog closes.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Torlavo.Controles.DemandeModification.Forms;

internal class FrmCaptureEcran : Form
{
    /// <summary>
    /// Static, so every instance shares this one field, and it stays reachable after the form is
    /// disposed.
    /// </summary>
    internal static Image ImageCapturee;

    private IContainer components;

    internal Button BtnCapture;

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal FrmCaptureEcran()
    {
    }

    /// <summary>
    /// BitBlt copies a rectangle of pixels from the source device context into the destination one.
    /// dwRop is the raster operation, and the call returns false on failure.
    /// </summary>
    [DllImport("gdi32.dll")]
    private static extern bool BitBlt(nint hdcDest, int nXDest, int nYDest, int nWidth, int nHeight, nint hdcSrc, int nXSrc, int nYSrc, int dwRop);

    [DllImport("user32.dll")]
    private static extern nint GetDesktopWindow();

    /// <summary>
    /// A device context taken with GetWindowDC has to be handed back through ReleaseDC with the
    /// same window handle, or it stays allocated.
    /// </summary>
    [DllImport("user32.dll")]
    private static extern nint GetWindowDC(nint hWnd);

    [DllImport("user32.dll")]
    private static extern int ReleaseDC(nint hWnd, nint hDC);

    /// <summary>
    /// Reads one attribute of a device context, selected by nIndex.
    /// </summary>
    [DllImport("gdi32.dll")]
    private static extern int GetDeviceCaps(nint hdc, int nIndex);

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnCapture_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private Bitmap TakeScreenshot()
    {
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override void Dispose(bool disposing)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void InitializeComponent()
    {
    }
}
