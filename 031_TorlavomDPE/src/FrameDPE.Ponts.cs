using System.Linq;
using System.Windows.Forms;
using VIBlend.WinForms.Controls;

namespace Torlavo.mDPE
{
    // FrameDPE's thermal-bridge button (its field _btnPont names this property) and the screen it
    // opens: the window kept in _Frame04Pont, on the configuration's thermal-bridge component.
    internal partial class FrameDPE
    {
        internal virtual vButton btnPont
        {
            get => _btnPont;
            set
            {
                if (_btnPont != null) _btnPont.Click -= btnPont_Click;
                _btnPont = value;
                if (_btnPont != null) _btnPont.Click += btnPont_Click;
            }
        }

        private void btnPont_Click(object sender, System.EventArgs e)
        {
            string clef = Configuration.Tables("Composants").Where(c => c.Value.Type_Elem == Configuration.Type_Pont).Select(c => c.Key).FirstOrDefault();
            if (clef == null) return;
            if (_Frame04Pont == null || _Frame04Pont.IsDisposed) _Frame04Pont = new Frame04Pont();
            _Frame04Pont.Initialiser(clef, false);
            _Frame04Pont.Show(this);
        }
    }
}
