using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Torlavo.mDPE;
using Torlavo.Virtualisation;
using Xunit;

namespace Torlavo.Tests.DPE031
{
    public class Part031DpeLayoutTests
    {
        [Fact]
        public void The_thermal_bridge_grid_takes_the_clicks_on_its_tab()
        {
            Configuration.Data = new DonneesComposants();
            Configuration.Tables("Composants")["PT1"] = new TableComposant { Clef = "PT1", Type = Configuration.Type_Dessin, Type_Elem = Configuration.Type_Pont };
            var dpe = new FrameDPE();
            dpe.Show();
            ((VIBlend.WinForms.Controls.vTabPage)dpe.btnPont.Parent).Active = true;
            dpe.btnPont.PerformClick();
            Frame04Pont f = Application.OpenForms.OfType<Frame04Pont>().Single();
            // A click in the middle of the definition tab's grid reaches the grid
            DataGridView g = f.DTGVPonts_thermiques;
            Assert.Same(g, g.Parent.GetChildAtPoint(new Point(g.Left + g.Width / 2, g.Top + g.Height / 2)));
            f.Close();
            dpe.Close();
        }

        [Fact]
        public void The_height_dialog_s_controls_lie_apart_inside_it()
        {
            var f = new Frame00CalculHSP();
            f.Show();
            Control[] controles = f.Controls.Cast<Control>().ToArray();
            Assert.All(controles, c => Assert.True(f.ClientRectangle.Contains(c.Bounds), c.Name));
            Assert.All(controles, c => Assert.DoesNotContain(controles, d => d != c && d.Bounds.IntersectsWith(c.Bounds)));
            f.Close();
        }
    }
}
