using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.lib.Carrez;
using Torlavo.Triangulation;
using TriangleNet;
using TriangleNet.Geometry;
using Xunit;
using Point = System.Drawing.Point;

namespace Torlavo.Tests.Part014
{
    public class Part014DessinCarrezTests
    {
        private static InputGeometry Polygone(params double[] xy)
        {
            var g = new InputGeometry();
            for (int i = 0; i < xy.Length; i += 2) g.AddPoint(xy[i], xy[i + 1]);
            return g;
        }

        [Fact]
        public void An_L_shaped_room_is_cut_into_triangles_covering_its_area()
        {
            var mesh = new Mesh();
            // Given clockwise: the mesh turns it round.
            int n = mesh.Triangulate(Polygone(0, 0, 0, 5, 2, 5, 2, 2, 4, 2, 4, 0));
            Assert.Equal(4, n);
            Assert.Equal(14d, mesh.Triangles.Sum(t => t.Area), 9);
            Assert.All(mesh.Triangles, t => Assert.True(t.Area > 0));
            // Three diagonals inside, each shared by two triangles.
            Assert.Equal(6, mesh.Triangles.Sum(t => t.neighbors.Count(v => v != null)));
        }

        [Fact]
        public void The_carver_removes_infected_triangles()
        {
            var mesh = new Mesh();
            mesh.Triangulate(Polygone(0, 0, 4, 0, 4, 4, 0, 4));
            var infecte = mesh.Triangles.First();
            infecte.infected = true;
            new Carver(mesh).CarveHoles();
            Assert.Single(mesh.Triangles);
            Assert.True(mesh.Triangles.Single().HasGhostVertex());
        }

        [Fact]
        public void A_cluttered_wall_is_measured_through_triangles_and_an_impossible_one_gives_nothing()
        {
            var p1 = new Point(0, 0);
            var p2 = new Point(100, 0);
            List<Point> triangles = Mdl_Triangulation.Calculer_PositionPoint_Encombre(p1, p2, 120, 250);
            Assert.NotNull(triangles);
            // A 100 px wall is done in three passes: 2 triangles, then 3, then 2.
            Assert.Equal(21, triangles.Count);
            Assert.Contains(p1, triangles);

            Assert.Null(Mdl_Triangulation.Calculer_PositionPoint_Encombre(p1, p2, 10, 10));
        }

        [Fact]
        public void Points_and_angles_of_a_room()
        {
            var carre = new List<Point> { new Point(0, 0), new Point(10, 0), new Point(10, 10), new Point(0, 10) };
            Assert.True(Mdl_Triangulation.PointInPolygon(carre, 5, 5));
            Assert.False(Mdl_Triangulation.PointInPolygon(carre, 15, 5));
            Assert.Equal(90d, Mdl_Triangulation.GetAngle(1, 0, 0, 0, 0, 1), 3);
            Assert.True(Mdl_Triangulation.Tester_CurseurEntreDeuxPoints(new Point(50, 10), new Point(0, 0), new Point(100, 0)));
            Assert.False(Mdl_Triangulation.Tester_CurseurEntreDeuxPoints(new Point(50, 50), new Point(0, 0), new Point(100, 0)));
        }

        [Fact]
        public void A_length_entered_on_the_keypad_is_handed_back_in_metres()
        {
            using (var f = new FrameCarrez_Saisie(0, 0))
            {
                f.Show();
                f.Chk_Saisie_Cm.Checked = true;
                f._Btn_Cal1.PerformClick();
                f._Btn_Cal2.PerformClick();
                f.Btn_Saisie_CalculerEnvoyer.PerformClick();
                Assert.Equal(12d, f._Restultat_Longeur);
                Assert.False(f.Visible);
            }

            var pays = C_Langues_Logiciel.Pays_Programme;
            try
            {
                C_Langues_Logiciel.Pays_Programme = C_Langues_Logiciel.C_Pays_Logiciel.USA;
                using (var f = new FrameCarrez_Saisie(0, 0))
                {
                    f.Show();
                    f.Txt_Longueur.Text = "10";
                    f.Txt_inches.Text = "6";
                    f.Btn_Saisie_CalculerEnvoyer.PerformClick();
                    Assert.Equal(3.2004d, f._Restultat_Longeur, 6);
                }
            }
            finally
            {
                C_Langues_Logiciel.Pays_Programme = pays;
            }
        }

        [Fact]
        public void Stopping_the_entry_hands_back_no_length()
        {
            using (var f = new FrameCarrez_Saisie(0, 0))
            {
                f.Show();
                f.Txt_Longueur.Text = "4";
                f.Btn_Saisie_Stop.PerformClick();
                Assert.Equal(0d, f._Restultat_Longeur);
                Assert.False(f.Visible);
            }
        }
    }
}
