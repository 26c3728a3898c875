using System.Linq;
using System.Windows.Forms;
using Torlavo.lib.Carrez;
using Xunit;

namespace Torlavo.Tests.Part014
{
    // The Carrez keypad shows each of its controls in its window, apart from the others, where it can be clicked.
    public class Part014CarrezKeypadLayoutTests
    {
        [Fact]
        public void The_Carrez_keypad_shows_each_control_in_its_own_place()
        {
            using (var f = new FrameCarrez_Saisie(0, 0))
            {
                f.Show();
                var controles = f.Controls.Cast<Control>().ToList();
                foreach (Control c in controles)
                {
                    Assert.True(f.ClientRectangle.Contains(c.Bounds), c.Name);
                    Assert.DoesNotContain(controles, autre => autre != c && autre.Bounds.IntersectsWith(c.Bounds));
                }
            }
        }
    }
}
