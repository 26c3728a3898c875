/*
 * Declares a sketch shape derived from C__Sketch_Base_Shape that overrides the base hooks for
 * drawing, text measuring, dragging, resizing, refreshing the dimension zone, cursor hit-testing,
 * selected-mode drawing and point entry. It also adds a private ZoneToFloodFill helper that yields
 * an integer Rectangle. That gives a caller the bounding area for a fill operation on this shape.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Accord.Imaging;
using Accord.Imaging.Converters;
using Accord.Imaging.Filters;
using Accord.Math;

using WW.Cad.Drawing;
using WW.Cad.Drawing.GDI;
using WW.Cad.Model;
using WW.Cad.Model.Entities;
using WW.Cad.Model.Tables;
using System.Drawing.Drawing2D;
using DraviRen.Scene.Elements;

namespace Torlavo.Logiciel_Dessin
{
    internal class C_Shape_Rectangle : C__Sketch_Base_Shape
    {
        // DFE
        #region Définition du constructeur de la forme 'Circle
        public C_Shape_Rectangle(C__Sketch_Base_Shape_Parameters __Parametres_Defaut_Composants)
        {
        }
        #endregion
        #region Fonction de dessin de la forme'Circle'
        public override void Draw_Shape(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters, string _Nom_Calque_A_Tracer, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
        }
        #endregion
        #region Définition de la fonction 'recttxt'
        private RectangleF recttxt(Graphics g)
        {
            // RectangleF is a value type, so the returned box is a copy that the caller can offset
            // or inflate freely.
            return default(RectangleF);
        }
        #endregion

        // DFE
        #region Fonctions qui modifient la forme'Circle'

        #region Définition de la fonction 'Deplacer_la_formeCercle'
        public override void Drag_Shape(Point Pt)
        {
        }
        #endregion
        #region Définition de la fonction 'Redimensionner_la_formeCercle'
        public override void Resize_Shape(Point Pt, bool _Is_SelectionParSurvol)
        {
        }
        #endregion
        #region Définition de la fonction 'Mise à jour de la zone de dimensionnement'
        public override void Update_Sketch_Dimension_Zone()
        {
        }
        #endregion

        #endregion
        #region Fonctions tests du'Circle'
        #region Définition de la fonction 'Tester_curseur_Dans_Shape'
        /// <summary>
        /// The matched-points list is a ref parameter, so the caller's variable can be replaced by
        /// a list built inside the method.
        /// </summary>
        public override bool Test_Cursor_In_Shape(Point pt, int marge_autorisee, ref List<Point> _list_point_correspondants)
        {
            checked
            {
				// The checked context turns integer overflow in hit-test arithmetic into an
				// OverflowException rather than a wrapped, wrong result.
				return default(bool);
            }
        }
        #endregion
        #endregion

        #region Fonctions en rapport avec les calques de dessin
        #region Définition de la fonction 'Dessiner_la_Forme_En_Mode_Selection'
        /// <summary>
        /// The margin is a double, so the selection outline can be offset by fractional amounts
        /// even though the shape's points are integers.
        /// </summary>
        public override void Draw_Shape_In_Selected_Mode(Graphics graphic, C__Sketch_Base_Shape dessin, double marge)
        {
        }
        #endregion
        #region Définition de la fonction 'Zone_a_remplir'
        private Rectangle ZoneToFloodFill()
        {
            // A System.Drawing.Rectangle holds integer position and size, so any fill area derived
            // from this shape is rounded to whole units.
            return default(Rectangle);
        }
        #endregion
        #endregion

        #region Fonctions en rapport avec le process de création du'Circle'

        #region Définition de la fonction 'Ajouter_NouveauPoint'
        public override bool Add_Point_Permanent(ref Point pt)
        {
            // The point is a ref parameter, so the caller sees any change made to it while the
            // point is being added.
            return default(bool);
        }
        #endregion
        #region Définition de la fonction 'Ajouter_Point_Temporaire'
        public override void Add_Point_Temporal(Point pt)
        {
        }
        #endregion
        #endregion
    }
}
