using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.lib.Carrez;
using Torlavo.Logiciel_Dessin;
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

        internal static C__Sketch_Base_Shape Forme(C__Sketch_Base_Shape forme, params int[] xy)
        {
            for (int i = 0; i + 1 < xy.Length; i += 2)
            {
                var pt = new Point(xy[i], xy[i + 1]);
                forme.Add_Point(ref pt);
            }
            return forme;
        }

        // Draws the plan's one layer through the plan save and reads the image back.
        internal static Bitmap Enregistrer(C_Sketch_Layer calque, bool carrez)
        {
            Color fond = Color.White;
            var plan = new C_Sketch_Properties(100, 200, 96, 96, 1.0, ref fond, "m");
            plan.Layers_List.Add(calque);
            var controle = new Ctrl_Image { Sketch_Properties = plan };
            string dossier = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "plan014_" + System.Guid.NewGuid().ToString("N"));
            System.IO.Directory.CreateDirectory(dossier);
            Mdl_Plan_FonctionsPublics.Enregistrer_ImagesFromCalques(dossier, ref controle, carrez);
            using (var image = new Bitmap(System.IO.Path.Combine(dossier, calque.Name_Value + ".png")))
                return new Bitmap(image);
        }

        internal static bool Noir(Bitmap b, int x, int y) => b.GetPixel(x, y).GetBrightness() < 0.5f;

        [Fact]
        public void A_plan_is_drawn_from_its_shapes_and_saved_as_an_image()
        {
            var noms = new C__Sketch_Base_Shape_Names();
            var calque = new C_Sketch_Layer("PLAN");
            calque.Lst_Shapes.Add(Forme(new C_Shape_Line(noms.F_Ligne), 20, 50, 180, 50));
            calque.Lst_Shapes.Add(Forme(new C_Shape_Wall_Simple(noms.F_MurSimple), 100, 10, 120, 90));
            // A shape still being drawn is left out of the image.
            var enCours = new C_Shape_Line(noms.F_Ligne);
            enCours.Points.AddRange(new[] { new Point(20, 80), new Point(90, 80) });
            calque.Lst_Shapes.Add(enCours);

            using (Bitmap image = Enregistrer(calque, false))
            {
                Assert.Equal(new Size(200, 100), image.Size);
                Assert.True(Noir(image, 50, 50));
                Assert.True(Noir(image, 100, 30) && Noir(image, 120, 30) && Noir(image, 110, 10));
                Assert.False(Noir(image, 110, 30));
                Assert.False(Noir(image, 50, 80));
            }
        }

        [Fact]
        public void The_Carrez_surface_of_a_room_is_drawn_only_when_asked_for()
        {
            var noms = new C__Sketch_Base_Shape_Names();
            default_values.adresse_location.Pt_sketch_Virtual = new Point(40, 90);
            var piece = new C_Shape_Imported_Room(noms.F_Piece_importee) { NomPiece = "p " + C_Imported_Room_Type.Forme_interieures_carrez };
            piece.Liste_de_points_apres_transformation = new List<Point> { new Point(0, 0), new Point(1, 0), new Point(1, 1) };
            piece.Points.AddRange(piece.Liste_de_points_apres_transformation);
            var calque = new C_Sketch_Layer("PIECES");
            calque.Lst_Shapes.Add(piece);

            using (Bitmap sans = Enregistrer(calque, false))
            using (Bitmap avec = Enregistrer(calque, true))
            {
                Assert.False(Noir(sans, 93, 90));
                Assert.True(Noir(avec, 93, 90));
            }
        }

        [Fact]
        public void Bounds_of_a_shape_and_the_handles_of_its_points()
        {
            var ligne = (C__Sketch_Base_Shape)Forme(new C_Shape_Line(new C__Sketch_Base_Shape_Names().F_Ligne), 30, 40, 10, 90, 50, 60);
            Assert.Equal(new Point(10, 40), ligne.MinP1);
            Assert.Equal(new Point(50, 90), ligne.MaxP1);
            Assert.True(ligne.Test_Cursor_Between_Min_Max_Points(new Point(10, 90), 0));
            Assert.False(ligne.Test_Cursor_Between_Min_Max_Points(new Point(9, 50), 0));
            Assert.True(ligne.Is_Over_Edit_Zone(new Point(34, 44)));
            Assert.False(ligne.Is_Over_Edit_Zone(new Point(36, 40)));
            // A drag moves every point by the distance from where it started.
            ligne.OldPt = new Point(0, 0);
            ligne.Drag_Shape(new Point(5, -5));
            Assert.Equal(new Point(15, 35), ligne.MinP1);
            Assert.True(ligne.Is_Modified);
        }

        [Fact]
        public void A_door_opening_angle_is_split_into_its_quarter_turn_and_refused_out_of_range()
        {
            var porte = new C_Shape_Door_Specific(new C__Sketch_Base_Shape_Names().F_Portes);
            porte.opening_angle = 135;
            Assert.Equal(90d, porte.StartAngle);
            Assert.Equal(45d, porte.SweepAngle);
            porte.opening_angle = 400;
            Assert.Equal(135, porte.opening_angle);
            // 0.1 m in millimetres, the unit in use.
            Assert.Equal(100, porte.MINIMUM_ACCEPTABLE_HEIGHT);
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

        // Plus and minus on a length holding its decimal point work on it as on a whole length.
        [Fact]
        public void Plus_and_minus_on_a_length_with_a_decimal_point_give_a_length()
        {
            using (var f = new FrameCarrez_Saisie(0, 0))
            {
                f.Show();
                f.Txt_Longueur.Text = "1.5";
                f._Btn_CalPlus.PerformClick();
                Assert.Equal(" 6.5", f.Txt_Longueur.Text);
                f.Txt_Longueur.Text = "1.5";
                f._Btn_CalMoins.PerformClick();
                Assert.Equal("-3.5", f.Txt_Longueur.Text);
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

        // Answers the next dialog of type T that the action opens (a keypad entry, a choice), then runs the action.
        private static void Repondre<T>(System.Action<T> reponse, System.Action action) where T : Form
        {
            using (var minuterie = new Timer { Interval = 50 })
            {
                minuterie.Tick += (s, e) =>
                {
                    T f = Application.OpenForms.OfType<T>().FirstOrDefault(x => x.Visible);
                    if (f == null) return;
                    minuterie.Stop();
                    reponse(f);
                };
                minuterie.Start();
                action();
            }
        }

        private static void Saisir(C_Carrez_Forme_Main_Levee outil, int ligne, string longueur) =>
            Repondre<FrameCarrez_Saisie>(f => { f.Txt_Longueur.Text = longueur; f.Btn_Saisie_CalculerEnvoyer.PerformClick(); },
                () => { outil.DTGV_Triangulation_Longueurs.CurrentCell = outil.DTGV_Triangulation_Longueurs.Rows[ligne].Cells[0]; outil.DTGV_Triangulation_Longueurs__CellDoubleClick(); });

        private static C_Carrez_Forme_Main_Levee Contour(params int[] xy)
        {
            var outil = new C_Carrez_Forme_Main_Levee(null)
            {
                DTGV_Triangulation_Longueurs = new DataGridView { AllowUserToAddRows = false },
                Txt_Triangulation_Surface = new TextBox(),
                Lbl_Triangulation_en_Erreur = new Label(),
            };
            for (int i = 0; i < xy.Length; i += 2)
                outil.Pct_Triangulation__MouseDown(new MouseEventArgs(MouseButtons.Left, 1, xy[i], xy[i + 1], 0));
            outil.Btn_Triangulation_Triangulation__Click_btn();
            return outil;
        }

        [Fact]
        public void The_Carrez_surface_of_a_room_is_computed_from_the_lengths_entered()
        {
            // A room drawn by hand, then measured: four walls and a diagonal, in the tool's window.
            using (var fenetre = new Form())
            {
                fenetre.Show();
                var outil = Contour(10, 10, 110, 10, 110, 90, 10, 90);
                var grille = outil.DTGV_Triangulation_Longueurs;
                Assert.Equal(new[] { "AB", "BC", "CD", "DA" }, grille.Rows.Cast<DataGridViewRow>().Take(4).Select(r => (string)r.Cells[0].Value));
                Assert.Equal(5, grille.RowCount);
                string[] mesures = { "4", "3", "4", "3", "5" };
                for (int i = 0; i < 5; i++)
                    Saisir(outil, i, mesures[i]);
                Assert.Equal(12d.ToString("0.00"), outil.Txt_Triangulation_Surface.Text);
                Assert.False(outil.Lbl_Triangulation_en_Erreur.Visible);
                // The keypad gone, the window takes input again.
                Assert.True(fenetre.Enabled);
            }
        }

        [Fact]
        public void Lengths_missing_or_unable_to_close_a_triangle_show_the_error_and_count_for_nothing()
        {
            var outil = Contour(0, 0, 100, 0, 50, 80);
            outil.Lbl_Triangulation_en_Erreur.Visible = false;
            Saisir(outil, 0, "1");
            Saisir(outil, 1, "1");
            Assert.True(outil.Lbl_Triangulation_en_Erreur.Visible);
            Saisir(outil, 2, "3");
            Assert.True(outil.Lbl_Triangulation_en_Erreur.Visible);
            Assert.Equal(0d.ToString("0.00"), outil.Txt_Triangulation_Surface.Text);
            // Stopping the entry leaves the length as it was.
            Repondre<FrameCarrez_Saisie>(f => f.Btn_Saisie_Stop.PerformClick(), () => Assert.Equal(DialogResult.Cancel, outil.Modifier_valeur_longueur(2)));
            Assert.Equal(3d.ToString("0.00"), outil.DTGV_Triangulation_Longueurs.Rows[2].Cells[1].Value);
        }

        private static void Mesurer(C_Carrez_Forme_Avancement outil, int point1, string mesure1, int point2, string mesure2, System.Action<FrameCarrez_PieceEncombree> choix)
        {
            outil.Txt_Encombre_Mesure1.Text = mesure1;
            outil.Txt_Encombre_Mesure2.Text = mesure2;
            outil.Cmb_Encombre_Mesure1Point.SelectedIndex = point1;
            outil.Cmb_Encombre_Mesure2Point.SelectedIndex = point2;
            Repondre(choix, outil.Btn_Encombre_Mesure_Valider__Click);
        }

        [Fact]
        public void A_cluttered_room_is_measured_corner_by_corner_from_two_points_and_its_surface_shown()
        {
            var outil = new C_Carrez_Forme_Avancement(null)
            {
                Txt_Encombre_Mesure1 = new TextBox(), Txt_Encombre_Mesure2 = new TextBox(),
                Cmb_Encombre_Mesure1Point = new ComboBox(), Cmb_Encombre_Mesure2Point = new ComboBox(),
                Txt_carrezetudepagedecalculpiece = new TextBox(),
            };
            outil.Btn_Encombre_Mesure_Valider__Click();
            outil.Txt_Encombre_Mesure1.Text = "4,00";
            outil.Btn_Encombre_Mesure_Valider__Click();
            // C: 5 m from A, 3 m from B; D: 3 m from A, 4 m from C. The green corner each time.
            Mesurer(outil, 0, "5", 1, "3", f => f.Btn_Vert.PerformClick());
            Mesurer(outil, 0, "3", 2, "4", f => f.Btn_Vert.PerformClick());
            Assert.Equal(new object[] { "A", "B", "C", "D" }, outil.Cmb_Encombre_Mesure1Point.Items.Cast<object>());
            Assert.Equal(12d.ToString("0.00"), outil.Txt_carrezetudepagedecalculpiece.Text);
        }

        [Fact]
        public void A_corner_is_placed_on_the_side_chosen_and_measures_that_cannot_meet_place_none()
        {
            var outil = new C_Carrez_Forme_Avancement(null)
            {
                Txt_Encombre_Mesure1 = new TextBox { Text = "4" }, Txt_Encombre_Mesure2 = new TextBox(),
                Cmb_Encombre_Mesure1Point = new ComboBox(), Cmb_Encombre_Mesure2Point = new ComboBox(),
                Txt_carrezetudepagedecalculpiece = new TextBox(),
            };
            outil.Btn_Encombre_Mesure_Valider__Click();
            outil.Btn_Encombre_Mesure_Valider__Click();
            // 1 m from A and 1 m from B, 4 m apart: no corner, and no question asked.
            Mesurer(outil, 0, "1", 1, "1", f => Assert.Fail("asked"));
            Assert.Equal(2, outil.Cmb_Encombre_Mesure1Point.Items.Count);
            // The blue corner of the 3-4-5 triangle lies on the other side: the same surface (6 m²).
            Mesurer(outil, 0, "5", 1, "3", f => f.Btn_Bleu.PerformClick());
            Assert.Equal(6d.ToString("0.00"), outil.Txt_carrezetudepagedecalculpiece.Text);
            // Closing the question places nothing.
            Mesurer(outil, 0, "3", 2, "4", f => f.Close());
            Assert.Equal(3, outil.Cmb_Encombre_Mesure1Point.Items.Count);
        }
    }
}
