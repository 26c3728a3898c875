/*
 * Lets WinForms screens show a WPF icon button: LiciaAideButton turns its inner button's click
 * into a Clicked event. LiciaAideButtonHost docks it in an ElementHost and re-raises that event as
 * its own WinForms Click. The host's Image property paints a System.Drawing image onto the inner
 * button's background, or clears it when set to null.
 */
using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace Torlavo.Controles.IA
{
    /// <summary>
    /// Petit bouton icone (fond transparent) pour ouvrir l'aide d'une zone libre.
    /// </summary>
    internal partial class LiciaAideButton : UserControl
    {
        public event EventHandler Clicked;

        public LiciaAideButton()
        {
            InitializeComponent();
        }

        private void MainButton_Click(object sender, RoutedEventArgs e)
        {
            // Raises Clicked with this control as sender; with no subscriber the click goes
            // nowhere.
            if (Clicked != null)
                Clicked(this, EventArgs.Empty);
        }
    }

    /// <summary>
    /// Hôte WinForms du LiciaAideButton.
    /// </summary>
    internal class LiciaAideButtonHost : System.Windows.Forms.UserControl
    {
        private readonly System.Windows.Forms.Integration.ElementHost _host;
        private readonly LiciaAideButton _button;
        private System.Drawing.Image _image;

        public LiciaAideButtonHost()
        {
            _button = new LiciaAideButton();
            _host = new System.Windows.Forms.Integration.ElementHost
            {
                Dock = System.Windows.Forms.DockStyle.Fill,
                BackColor = System.Drawing.Color.White,
                Child = _button
            };
            Controls.Add(_host);
            // Relays the WPF click through OnClick, so handlers attached to the host's ordinary
            // Click event run.
            _button.Clicked += (s, e) => OnClick(EventArgs.Empty);
        }

        /// <summary>
        /// Hidden from the designer and IntelliSense; gives code direct access to the wrapped WPF
        /// control.
        /// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public LiciaAideButton Button => _button;

        /// <summary>
        /// Image shown as the button background, converted to a WPF BitmapSource
        /// via Imaging.CreateBitmapSourceFromHBitmap.
        /// </summary>
        public System.Drawing.Image Image
        {
            get => _image;
            set
            {
                _image = value;
                // Null clears the background brush instead of converting, so the button shows no
                // image.
                if (_image == null)
                {
                    _button.MainButton.Background = null;
                    return;
                }

                // GetHbitmap exists only on Bitmap, so any other Image kind is first drawn into a
                // new Bitmap.
                var bmp = _image as System.Drawing.Bitmap ?? new System.Drawing.Bitmap(_image);
                var hBitmap = bmp.GetHbitmap();
                try
                {
                    var brush = new System.Windows.Media.ImageBrush(
                        System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(
                            hBitmap,
                            IntPtr.Zero,
                            Int32Rect.Empty,
                            System.Windows.Media.Imaging.BitmapSizeOptions.FromEmptyOptions()));
                    // Uniform scales the image to fit the button while keeping its aspect ratio.
                    brush.Stretch = System.Windows.Media.Stretch.Uniform;
                    _button.MainButton.Background = brush;
                }
                finally
                {
                    // GetHbitmap gives the caller a GDI handle to free, and the finally block
                    // releases it even when building the brush throws.
                    NativeMethodes_D_LICIA.DeleteObject(hBitmap);
                }
            }
        }
    }
}
