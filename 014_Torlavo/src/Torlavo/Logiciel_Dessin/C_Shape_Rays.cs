/*
 * Declares a sketch shape derived from C__Sketch_Base_Shape that tracks, point by point, whether
 * each of its points is real. It uses a bool array plus separate flags for points five through
 * ten. It overrides the base hooks for drawing, point entry, dragging, resizing and the dimension
 * zone, and adds Last_Point_Real so callers can query the state of the most recent point.
 */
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

namespace Torlavo.Logiciel_Dessin
{
    internal class C_Shape_Rays : C__Sketch_Base_Shape
    {
        // RC001
		private bool[] _point_reels;
		/// <summary>
		/// Points five to ten each get their own flag beside the _point_reels array, so code that
		/// sets one form of this state must keep the other consistent.
		/// </summary>
		private bool _point_5_real;
		private bool _point_6_real;
		private bool _point_7_real;
		private bool _point_8_real;
		private bool _point_9_real;
		private bool _point_10_real;
        // FC001
        // DFE
        #region Définition du constructeur de la forme 'polylignes
        public C_Shape_Rays(C__Sketch_Base_Shape_Parameters __Parametres_Defaut_Composants)
        {
        }
        #endregion

        #region Fonction de dessin de la forme'Polyligne'

        public override void Draw_Shape(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters, string _Nom_Calque_A_Tracer, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
        }


        #region Définition de la fonction 'recttxt'
        private RectangleF recttxt(Graphics g)
        {
            // RectangleF is a struct, so callers get an independent copy of the measured text box.
            return default(RectangleF);
        }
        #endregion
        #endregion

        // GPA001
        public bool Last_Point_Real()
        {
            return default(bool);
        }

        #region Fonctions en rapport avec le process de création du'Polyligne
        #region Définition de la fonction 'Ajouter_NouveauPoint'
        /// <summary>
        /// Passing the point by reference lets the creation step adjust the clicked coordinates,
        /// and the caller sees the adjusted value.
        /// </summary>
        public override bool Add_Point_Permanent(ref Point _pt)
        {
            return default(bool);
        }

        #endregion
        #region Définition de la fonction 'Ajouter_Point_Temporaire'
        public override void Add_Point_Temporal(Point pt)
        {
        }
        #endregion
        #endregion
        #region Fonctions qui modifient la forme'Polyligne'
        #region Définition de la fonction 'Deplacer_la_forme'
        public override void Drag_Shape(Point Pt)
        {
        }
        #endregion
        #region Définition de la fonction 'Redimensionner_la_forme'
        /// <summary>
        /// The second argument says whether the resize comes from hover selection, so the same
        /// entry point serves both hover and explicit resizing.
        /// </summary>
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
    }
}
