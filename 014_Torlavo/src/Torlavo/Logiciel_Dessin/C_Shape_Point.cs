/*
 * Defines the automatic point-mark shape on top of the shared sketch base shape, overriding its
 * drawing, point-entry, transform and hover members.
 */
using System.Collections.Generic;
using System.Drawing;

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// Dessin de points automatiques (1m => marque)
    /// </summary>
    class C_Shape_Point : C__Sketch_Base_Shape
    {      

        // Initialisation et suppression -------------------------------------------
        public C_Shape_Point( C__Sketch_Base_Shape_Parameters __Parametres_Defaut_Composants) : base(__Parametres_Defaut_Composants)
        {
        }

        // gestion du dessin --------------------------------------------------------



        public override void Draw_Shape(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters, string _Nom_Calque_A_Tracer, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
          
        }

       
        private RectangleF recttxt(Graphics g)
        {
            // default(RectangleF) is the empty rectangle at the origin, with zero width and
            // height.
            RectangleF rr0 = default(RectangleF);

            return rr0;
        }
       

        public override  bool Add_Point_Permanent(ref System.Drawing.Point pt)
        {           
            // Reports every permanent point as accepted and leaves pt unchanged.
            return true;
        }


        public override void Add_Point_Temporal(System.Drawing.Point pt)
        {           
        }

        // Transformation forme
        public override void Drag_Shape(Point Pt)
        {         

        }

        public override void Resize_Shape(Point Pt, bool _Is_SelectionParSurvol)
        {
        }

        public override void Update_Sketch_Dimension_Zone()
        {          
        }

        // detection survol souris
        public override bool Test_Cursor_In_Shape(Point pt, int marge_autorisee, ref List<Point> _list_point_correspondants)
        {            
            // Reports a hit for every point. The margin is not read, and the matched-point list is
            // left as passed in.
            return true;
        }      
     
    }
}
