/*
 * A sketch shape that holds two plan strings, one for before and one for after a move. The
 * constructor takes a saved plan but does not store it, so both properties return null until their
 * fields are set. Drawing, dragging, resizing and dimension updates change nothing.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Text;

namespace Torlavo.Logiciel_Dessin
{
    internal class C_Shape_Translation : C__Sketch_Base_Shape
    {
        private string _Save_Plan_Before_Traslation;
        private string _Save_Plan_After_Traslation;


        public C_Shape_Translation(string __Sauvegarde_Plan)
        {
        }

        public string Save_Plan_Before_Traslation
        {
            get
            {
                return _Save_Plan_Before_Traslation;
            }

            // The assigned value is not written to the field, so the getter still returns what the
            // field held before.
            set
            {
            }
        }

        public string Save_Plan_After_Traslation
        {
            get
            {
                return _Save_Plan_After_Traslation;
            }

            set
            {
            }
        }
        
        public override void Draw_Shape(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters, string _Nom_Calque_A_Tracer, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
        }
       
        private RectangleF recttxt(Graphics g)
        {
            // Returns an empty rectangle, with location and size all zero, whatever Graphics is
            // passed.
            return default(RectangleF);
        }

        /// <summary>
        /// Leaves the shape as it was for any point.
        /// </summary>
        public override void Drag_Shape(Point Pt)
        {
        }

        public override void Resize_Shape(Point Pt, bool _Is_SelectionParSurvol)
        {
        }

        public override void Update_Sketch_Dimension_Zone()
        {
        }
    }

}
