using System.Windows.Forms;

namespace Torlavo.Logiciel_Dessin
{
    // Shapes and the plan control that the drawing code names: a freehand pencil line, a picture
    // placed on the plan, a window, and the control showing one plan. Only their names are used,
    // and the plan the control holds.
    internal class C_Shape_Line_Pencil : C__Sketch_Base_Shape { }
    internal class C_Shape_Image_Sketch : C__Sketch_Base_Shape { }
    internal class C_Shape_Window : C__Sketch_Base_Shape { }
    internal class Ctrl_Image : UserControl
    {
        /// <summary>The plan the control shows, and the drawing tool's state.</summary>
        public C_Sketch_Properties Sketch_Properties { get; set; }
        public C_Sketch_Program_Parameters Sketch_Program_Parameters { get; set; }
    }
}
