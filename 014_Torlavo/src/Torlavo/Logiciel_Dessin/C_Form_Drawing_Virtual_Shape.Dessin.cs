using System.Drawing;
using System.Windows.Forms;

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// The code half of the drawing window, whose designer half is C_Form_Drawing_Virtual_Shape.cs:
    /// the drawing layers and the state that the program parameters reset when a tool is chosen.
    /// </summary>
    internal partial class C_Form_Drawing_Virtual_Shape : Form
    {
        internal class C_Draw_Parameters
        {
            public Pen Pen = new Pen(Color.Black, 1);
        }

        /// <summary>Pen of the shape being drawn.</summary>
        public C_Draw_Parameters Draw_Parameters { get; } = new C_Draw_Parameters();
        /// <summary>The plan as last drawn, and the layer the shape being drawn goes on.</summary>
        public Image Last_Drawing_Layer { get; set; }
        public Image Layer_DrawingShape { get; set; }
        public Graphics Last_Drawing_Surface { get; set; }
        public Graphics Last_Image_Drawing_Surface { get; set; }
        public Point Last_DesignLayer_Position { get; set; }
        /// <summary>Point pair or line last selected for a link.</summary>
        public object Last_SelectedControl { get; set; }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.ClientSize = new Size(800, 600);
            this.Name = "C_Form_Drawing_Virtual_Shape";
            this.Last_Drawing_Layer = new Bitmap(this.ClientSize.Width, this.ClientSize.Height);
            this.Layer_DrawingShape = new Bitmap(this.ClientSize.Width, this.ClientSize.Height);
            this.ResumeLayout(false);
        }

        /// <summary>
        /// Back to the pointing pencil of the link tool: the shape being drawn is dropped.
        /// </summary>
        public void Selection_Pencil_Poiting()
        {
            this.Cursor = Cursors.Cross;
            this.Layer_DrawingShape = new Bitmap(this.Last_Drawing_Layer.Width, this.Last_Drawing_Layer.Height);
        }
    }

    /// <summary>A pair of points or a line chosen for a link; its controls come back on with it.</summary>
    internal class C_Drawing_Point_Pair
    {
        public bool Controls_Enabled;

        public void Update_Controls_State_1(bool _actif)
        {
            Controls_Enabled = _actif;
        }
    }

    internal class C_Drawing_Line : C_Drawing_Point_Pair
    {
    }
}
