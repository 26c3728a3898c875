/*
 * Declares a sketch shape derived from C__Sketch_Base_Shape that keeps a private off-screen image
 * together with its Graphics object. It plugs into the same base-class hooks as the other shapes
 * for drawing, permanent and temporary point entry, dragging, resizing, refreshing the dimension
 * zone and cursor hit-testing.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using WW.Cad.Drawing;
using WW.Cad.Drawing.GDI;
using WW.Cad.Model;
using WW.Cad.Model.Entities;
using WW.Cad.Model.Tables;
using WW.Math;
using System.Drawing.Drawing2D;
using WW.Cad.Geometry2d;
using System.Xml.Serialization;
using Accord.Imaging.Filters;
using System.Drawing.Imaging;

namespace Torlavo.Logiciel_Dessin
{
    internal class C_Shape_FloodFill : C__Sketch_Base_Shape
    {
        // DFE
        private Image _temp_m_BufferBitmap;
        /// <summary>
        /// This Graphics is paired with the image field above, so it is meant to draw into that
        /// buffer. If the image is replaced, the Graphics must be recreated to match it.
        /// </summary>
        private Graphics _temp_m_BufferGraphics;
        #region Définition du constructeur de la forme 'Ligne'
        public C_Shape_FloodFill(C__Sketch_Base_Shape_Parameters __Parametres_Defaut_Composants)
        {
        }
        #endregion
        // PP.01
        #region Définition de la fonction 'Dessiner_la_forme'

        public override void Draw_Shape(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters, string _Nom_Calque_A_Tracer, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
        }

        #endregion
        // PP.02
        #region Définition de la fonction 'Ajouter_NouveauPoint'
        public override bool Add_Point_Permanent(ref Point pt)
        {
            // The point arrives by reference, so any correction made to it is visible to the
            // caller. The bool return reports the outcome to the caller of the creation step.
            return default(bool);
        }
        #endregion

        #region Définition de la fonction 'Ajouter_Point_Temporaire'
        public override void Add_Point_Temporal(Point pt)
        {
        }
        #endregion

        #region Fonctions qui modifient la forme'Ligne'

        #region Définition de la fonction 'Deplacer_la_forme'
        public override void Drag_Shape(Point Pt)
        {
        }
        #endregion
        #region Définition de la fonction 'Redimensionner_la_forme'
        public override void Resize_Shape(Point Pt, bool _Is_SelectionParSurvol)
        {
        }
        #endregion
        #region Définition de la fonction 'Zone de dimensionnement'
        public override void Update_Sketch_Dimension_Zone()
        {
        }
        #endregion

        #endregion
        #region Fonctions tests du'Ligne'
        #region Définition de la fonction 'Tester_curseur_Dans_Shape'
        /// <summary>
        /// The result list is passed by reference, so the method may hand back a new list object
        /// rather than filling the caller's existing one.
        /// </summary>
        public override bool Test_Cursor_In_Shape(Point pt, int marge_autorisee, ref List<Point> _list_point_correspondants)
        {
            checked
            {
				// This sits in a checked context, so integer overflow while comparing the cursor
				// with the allowed margin raises OverflowException instead of wrapping.
				return default(bool);
            }
        }
        #endregion
        #endregion
    }
}
