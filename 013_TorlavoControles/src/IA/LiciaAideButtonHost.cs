using System;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Integration;

namespace Torlavo.Controles.IA
{
    /// <summary>
    /// Conteneur WinForms du bouton d'aide LiciA ; le clic est relayé par l'événement Click.
    /// </summary>
    public class LiciaAideButtonHost : UserControl
    {
        readonly ElementHost _host;
        readonly LiciaAideButton _button;

        public LiciaAideButtonHost()
        {
            _button = new LiciaAideButton();
            _host = new ElementHost
            {
                Dock = DockStyle.Fill,
                BackColorTransparent = true,
                Child = _button
            };
            Controls.Add(_host);
            // Re-raised as the host's Click so WinForms code can use the usual Click event.
            _button.Clicked += (s, e) => this.OnClick(EventArgs.Empty);
        }

        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public LiciaAideButton Button => _button;

        /// <summary>Image associée au bouton, mémorisée pour l'hôte.</summary>
        public System.Drawing.Image Image { get; set; }
    }
}
