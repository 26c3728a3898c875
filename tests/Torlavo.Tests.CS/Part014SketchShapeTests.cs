using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Torlavo.Logiciel_Dessin;
using Xunit;
using Point = System.Drawing.Point;

namespace Torlavo.Tests.Part014
{
    // The sketch's shapes, as drawn and picked on the plan.
    public class Part014SketchShapeTests
    {
        private static bool Touche(C__Sketch_Base_Shape forme, int x, int y)
        {
            var points = new List<Point>();
            return forme.Test_Cursor_In_Shape(new Point(x, y), 5, ref points);
        }

        // A 1 m square room whose origin stands at (40, 90) on the plan: 53 pixels a metre.
        private static C_Shape_Imported_Room Piece()
        {
            default_values.adresse_location.Pt_sketch_Virtual = new Point(40, 90);
            var piece = new C_Shape_Imported_Room(new C__Sketch_Base_Shape_Names().F_Piece_importee) { NomPiece = "p " + C_Imported_Room_Type.Forme_interieures_carrez };
            piece.Liste_de_points_apres_transformation = new List<Point> { new Point(0, 0), new Point(1, 0), new Point(1, 1), new Point(0, 1) };
            piece.Points.AddRange(piece.Liste_de_points_apres_transformation);
            return piece;
        }

        [Fact]
        public void A_room_is_drawn_as_a_closed_thin_outline_and_is_picked_where_it_is_drawn()
        {
            var piece = Piece();
            var calque = new C_Sketch_Layer("PIECES");
            calque.Lst_Shapes.Add(piece);
            using (var image = Part014DessinCarrezTests.Enregistrer(calque, true))
            {
                // The fourth side, back to the first corner, is drawn; the inside stays clear.
                Assert.True(Part014DessinCarrezTests.Noir(image, 40, 63));
                Assert.False(Part014DessinCarrezTests.Noir(image, 66, 63));
            }

            piece.Calculate_MinMax_Coordinates();
            Assert.True(Touche(piece, 66, 63));
            Assert.False(Touche(piece, 199, 63));
        }

        [Fact]
        public void A_two_point_line_and_an_outer_wall_of_straight_sides_are_picked_on_their_sides()
        {
            var noms = new C__Sketch_Base_Shape_Names();
            C__Sketch_Base_Shape ligne = Part014DessinCarrezTests.Forme(new C_Shape_Line(noms.F_Ligne), 20, 50, 180, 50);
            Assert.True(Touche(ligne, 30, 52));
            Assert.False(Touche(ligne, 30, 70));

            C__Sketch_Base_Shape mur = Part014DessinCarrezTests.Forme(new C_Shape_Wall_External(noms.F_MurExt), 20, 20, 180, 20, 180, 80, 20, 80);
            Assert.True(Touche(mur, 181, 50));
            Assert.False(Touche(mur, 150, 50));
        }

        [Fact]
        public void A_shape_keeps_the_hatching_chosen_in_its_parameters()
        {
            var parametres = new C__Sketch_Base_Shape_Names().F_Rectangle;
            parametres.Hatch_Select = HatchStyle.DiagonalCross;
            parametres.BrushToSet = new HatchBrush(HatchStyle.Horizontal, Color.Black);
            var forme = new C_Shape_Line(parametres);
            Assert.Equal(HatchStyle.DiagonalCross, ((HatchBrush)forme.Brush_Style).HatchStyle);
        }

        // The opacity of the parameters is a percentage: 100 draws the outline and the fill fully opaque.
        [Fact]
        public void A_shape_at_full_opacity_is_drawn_opaque()
        {
            Color fond = Color.White;
            var plan = new C_Sketch_Properties(100, 200, 96, 96, 1.0, ref fond, "m");
            var ligne = new C_Shape_Line(new C__Sketch_Base_Shape_Names().F_Ligne);
            Assert.Equal(255, ligne.Couleur_pour_dessiner("", plan).A);
            Assert.Equal(255, ligne.CouleurDeFond_pour_dessiner("", plan).A);
        }

        [Fact]
        public void A_sector_from_the_right_of_its_centre_to_the_left_keeps_its_angles_however_often_it_is_drawn()
        {
            var secteur = (C_Shape_Sector)Part014DessinCarrezTests.Forme(new C_Shape_Sector(new C__Sketch_Base_Shape_Names().F_Secteur), 0, 0, 100, 100);
            secteur.OldPt = new Point(90, 40);
            secteur.secondpoint_for_creation = new Point(10, 40);
            double debut = secteur.StartAngle(), balayage = secteur.SweepAngle();
            Assert.Equal(balayage, secteur.SweepAngle());
            Assert.Equal(debut, secteur.StartAngle());
        }

        // A sector whose start lies left of its centre, or on the centre's X, and whose end lies right of it is drawn,
        // over the top from its start to its end.
        [Fact]
        public void A_sector_from_the_left_of_its_centre_or_from_its_middle_to_the_right_is_drawn()
        {
            foreach (var debut in new[] { new Point(10, 40), new Point(50, 10) })
            {
                var secteur = (C_Shape_Sector)Part014DessinCarrezTests.Forme(new C_Shape_Sector(new C__Sketch_Base_Shape_Names().F_Secteur), 0, 0, 100, 100);
                secteur.OldPt = debut;
                secteur.secondpoint_for_creation = new Point(90, 40);
                var calque = new C_Sketch_Layer("SECTEUR");
                calque.Lst_Shapes.Add(secteur);
                using (var image = Part014DessinCarrezTests.Enregistrer(calque, false))
                    Assert.Contains(Enumerable.Range(2, 10), y => Part014DessinCarrezTests.Noir(image, 75, y));
            }
        }

        // A sector placed away from the plan's origin starts at its start point: from the right of its centre to below it,
        // it is drawn as the lower right quarter.
        [Fact]
        public void A_sector_away_from_the_origin_starts_at_its_start_point()
        {
            var secteur = (C_Shape_Sector)Part014DessinCarrezTests.Forme(new C_Shape_Sector(new C__Sketch_Base_Shape_Names().F_Secteur), 100, 0, 200, 100);
            secteur.OldPt = new Point(200, 50);
            secteur.secondpoint_for_creation = new Point(150, 100);
            var calque = new C_Sketch_Layer("SECTEUR");
            calque.Lst_Shapes.Add(secteur);
            using (var image = Part014DessinCarrezTests.Enregistrer(calque, false))
                Assert.Contains(Enumerable.Range(80, 10), y => Part014DessinCarrezTests.Noir(image, 185, y));
        }
    }
}
