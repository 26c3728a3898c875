using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Torlavo.Fonction_LDiag;
using Torlavo.Odm;
using Xunit;

namespace Torlavo.Tests.Part032
{
    /// <summary>Windows whose controls must be seen and reached where they stand.</summary>
    public class Part032DiscountBoxLayoutTests
    {
        static Point Milieu(Control c) => new Point(c.Left + c.Width / 2, c.Top + c.Height / 2);

        // 032's "Remise": each control of the input box it opens is the one a click at its middle reaches, and
        // the price typed then validated there gives the line its discount.
        [Fact]
        public void The_discount_box_shows_each_control_where_it_can_be_clicked()
        {
            var odm = new Frm_Ordre_de_Mission { id_dossier_a_ouvrir = "D42" };
            odm.Show();
            ((TabControl)odm.Controls.Find("VTabControl_Principale", true).Single()).SelectedTab = (TabPage)odm.Controls.Find("TabFacturation", true).Single();
            ((Button)odm.Controls.Find("Btn_composant_ajouter", true).Single()).PerformClick();
            var lignes = (DataGridView)odm.Controls.Find("DTGV_Facturation", true).Single();
            var ligne = lignes.Rows[lignes.Rows.Count - 1];
            ligne.Cells["DTGV_Facturation_PrixUnitaireHT"].Value = "150";
            lignes.CurrentCell = ligne.Cells[1];
            bool[] atteints = null;
            var minuteur = new Timer { Interval = 200 };
            minuteur.Tick += (o, e) =>
            {
                var boite = Application.OpenForms.OfType<Input_texte_combo>().FirstOrDefault();
                if (boite == null) return;
                minuteur.Stop();
                atteints = new Control[] { boite.Label1, boite.ComboBox1, boite.Btn_Valider, boite.Btn_Annuler }
                    .Select(c => boite.ClientRectangle.Contains(Milieu(c)) && boite.GetChildAtPoint(Milieu(c)) == c).ToArray();
                boite.ComboBox1.Text = "120";
                (boite.GetChildAtPoint(Milieu(boite.Btn_Valider)) as Button ?? boite.Btn_Annuler).PerformClick();
            };
            minuteur.Start();
            ((Button)odm.Controls.Find("Btn_composant_crer_remise", true).Single()).PerformClick();
            Assert.Equal(new[] { true, true, true, true }, atteints);
            Assert.Equal(20, (double)ligne.Cells["DTGV_Facturation_Remise"].Value, 6);
            odm.Close();
        }
    }
}
