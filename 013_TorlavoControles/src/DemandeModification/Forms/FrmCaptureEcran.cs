/*
 * Shows a small topmost window with one button that captures the primary screen. A click copies
 * the desktop through GDI BitBlt into a bitmap the size of the screen, stores it in the static
 * ImageCapturee and closes the window. Each new instance clears ImageCapturee, so once the window
 * closes it holds the latest capture, or null if none was taken. Errors during construction or
 * capture go to Message_erreur and leave the window open.
 */
using Torlavo.Fonction_Communes;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using static Torlavo.Fonction_Communes.Mdl_Debug;

namespace Torlavo.Controles.DemandeModification.Forms
{
    internal class FrmCaptureEcran : Form
    {
        #region "Variables user"

        /// <summary>
        /// Shared by all instances; the constructor resets it and only a successful click sets it.
        /// </summary>
        internal static System.Drawing.Image ImageCapturee;

        #endregion

        [DllImport("gdi32.dll")]
        private static extern bool BitBlt(IntPtr hdcDest, int nXDest, int nYDest, int nWidth, int nHeight, IntPtr hdcSrc, int nXSrc, int nYSrc, int dwRop);

        [DllImport("user32.dll")]
        private static extern IntPtr GetDesktopWindow();

        [DllImport("user32.dll")]
        private static extern IntPtr GetWindowDC(IntPtr hWnd);

        [DllImport("user32.dll")]
        private static extern int ReleaseDC(IntPtr hWnd, IntPtr hDC);

        [DllImport("gdi32.dll")]
        private static extern int GetDeviceCaps(IntPtr hdc, int nIndex);

        /// <summary>
        /// Raster operation for BitBlt that copies source pixels unchanged.
        /// </summary>
        private const int Srccopy = 13369376;

        /// <summary>
        /// Dimension horizontale en pixels de l'écran principal.
        /// </summary>
        private const int DesktopHorzRes = 118;

        /// <summary>
        /// Dimension verticale en pixels de l'écran principal
        /// </summary>
        private const int DesktopVertRes = 117;

        internal FrmCaptureEcran()
        {
            try
            {
                InitializeComponent();
                ImageCapturee = null;
            }
            catch (Exception ex)
            {
                Message_erreur(" -> Erreur: " + ex.Message, ex);
            }
        }

        private void BtnCapture_Click(object sender, EventArgs e)
        {
            try
            {
                // If TakeScreenshot throws, Close is skipped and ImageCapturee keeps its value, so
                // the user can click again.
                ImageCapturee = TakeScreenshot();
                this.Close();
            }
            catch (Exception ex)
            {
                Message_erreur(" -> Erreur: " + ex.Message, ex);
            }
        }

        /// <summary>
        /// Prend une image de l'écran
        /// </summary>
        /// <returns></returns>
        private Bitmap TakeScreenshot()
        {
            IntPtr desktopWindow = GetDesktopWindow();

            // This DC covers the desktop window and must be released with the same window handle,
            // which the finally block does.
            IntPtr desktopDC = GetWindowDC(desktopWindow);

            try
            {
                // Both sizes come from the desktop DC, and the copy starts at its top-left corner,
                // so the bitmap spans the whole primary screen.
                int largeur = GetDeviceCaps(desktopDC, DesktopHorzRes);
                int hauteur = GetDeviceCaps(desktopDC, DesktopVertRes);

                GC.Collect();

                Bitmap bitmap = new Bitmap(largeur, hauteur);

                using (System.Drawing.Graphics graph = Graphics.FromImage(bitmap))
                {
                    // The HDC is held only for the copy and released before the Graphics is
                    // disposed, since the Graphics cannot draw while its HDC is out.
                    IntPtr bitmapDC = graph.GetHdc();

                    BitBlt(bitmapDC, 0, 0, largeur, hauteur, desktopDC, 0, 0, Srccopy);

                    graph.ReleaseHdc(bitmapDC);
                }

                GC.Collect();

                return bitmap;
            }
            finally
            {
                // Runs on every path, including a failed allocation or copy, so the desktop DC is
                // always returned.
                ReleaseDC(desktopWindow, desktopDC);
            }
        }

        #region Code généré par le Concepteur Windows Form
        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        /// <param name="disposing">true si les ressources managées doivent être supprimées ; sinon, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        internal Button BtnCapture;
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private IContainer components = null;

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            BtnCapture = new Button();
            this.SuspendLayout();
            // 
            // BtnCapture
            // 
            BtnCapture.Dock = DockStyle.Fill;
            BtnCapture.Image = DemandeModificationResources.camera_photo;
            BtnCapture.Location = new Point(0, 0);
            BtnCapture.Name = "BtnCapture";
            BtnCapture.Size = new Size(140, 73);
            BtnCapture.TabIndex = 0;
            BtnCapture.Text = "Prendre la Capture";
            BtnCapture.TextImageRelation = TextImageRelation.ImageAboveText;
            BtnCapture.UseVisualStyleBackColor = true;
            BtnCapture.Click += new EventHandler(BtnCapture_Click);
            // 
            // FrmCaptureEcran
            // 
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(140, 73);
            this.Controls.Add(BtnCapture);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "FrmCaptureEcran";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
            Text = "Capture Ecran";
            TopMost = true;
            this.ResumeLayout(false);
        }
        #endregion
    }
}
