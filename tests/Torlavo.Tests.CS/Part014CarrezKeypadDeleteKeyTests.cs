using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Torlavo.lib.Carrez;
using Xunit;

namespace Torlavo.Tests.Part014
{
    // The Carrez keypad's Delete key erases the last character of the length typed.
    public class Part014CarrezKeypadDeleteKeyTests
    {
        [Fact]
        public void Delete_on_the_keypad_erases_the_last_character()
        {
            var outil = new C_Carrez_Forme_Main_Levee(null)
            {
                DTGV_Triangulation_Longueurs = new DataGridView { AllowUserToAddRows = false },
                Txt_Triangulation_Surface = new TextBox(),
                Lbl_Triangulation_en_Erreur = new Label(),
            };
            foreach (var (x, y) in new[] { (0, 0), (100, 0), (50, 80) })
                outil.Pct_Triangulation__MouseDown(new MouseEventArgs(MouseButtons.Left, 1, x, y, 0));
            outil.Btn_Triangulation_Triangulation__Click_btn();
            string apres = null;
            using (var minuterie = new Timer { Interval = 50 })
            {
                minuterie.Tick += (s, e) =>
                {
                    FrameCarrez_Saisie f = Application.OpenForms.OfType<FrameCarrez_Saisie>().FirstOrDefault(x => x.Visible);
                    if (f == null) return;
                    minuterie.Stop();
                    f.Txt_Longueur.Text = "4.5";
                    // The Delete key, as the box receives it from the keyboard.
                    var touche = Message.Create(f.Txt_Longueur.Handle, 0x100, (IntPtr)Keys.Delete, IntPtr.Zero);
                    typeof(TextBox).GetMethod("WndProc", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(f.Txt_Longueur, new object[] { touche });
                    apres = f.Txt_Longueur.Text;
                    f.Btn_Saisie_CalculerEnvoyer.PerformClick();
                };
                minuterie.Start();
                outil.DTGV_Triangulation_Longueurs.CurrentCell = outil.DTGV_Triangulation_Longueurs.Rows[0].Cells[0];
                outil.DTGV_Triangulation_Longueurs__CellDoubleClick();
            }
            Assert.Equal("4.", apres);
            Assert.Equal(4d.ToString("0.00"), outil.DTGV_Triangulation_Longueurs.Rows[0].Cells[1].Value);
        }

        [Fact]
        public void Erasing_the_only_character_leaves_the_length_empty()
        {
            using (var f = new FrameCarrez_Saisie(0, 0))
            {
                f.Show();
                f.Chk_Saisie_Cm.Checked = true;
                f.Txt_Longueur.Text = "7";
                f._Btn_CalEff.PerformClick();
                Assert.Equal(string.Empty, f.Txt_Longueur.Text);
                f._Btn_Cal3.PerformClick();
                f.Btn_Saisie_CalculerEnvoyer.PerformClick();
                Assert.Equal(3d, f._Restultat_Longeur);
            }
        }
    }
}
