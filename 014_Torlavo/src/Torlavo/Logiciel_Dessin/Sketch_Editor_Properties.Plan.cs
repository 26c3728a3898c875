using System.Collections.Generic;
using System.Drawing;

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// The members of a plan's properties that its own constructor, the shapes and the rulers use.
    /// </summary>
    partial class C_Sketch_Properties
    {
        /// <summary>Name of the layer that holds the rooms.</summary>
        public const string Nom_Calque_Pieces = "PIECES";

        Dictionary<string, object> _Parametres_Composants = new Dictionary<string, object>();

        /// <summary>Size in pixels of the plan's images.</summary>
        public int Largeur_Bitmap
        {
            get { return this.Width; }
        }
        public int Hauteur_Bitmap
        {
            get { return this.Height; }
        }
        public Color c_Sketch_Couleur_Fond
        {
            get { return this.Backgroud_Color; }
        }
        /// <summary>Grid cells between two lines of the scale grid.</summary>
        public int ScanLines_Interval { get; set; } = 4;
        public bool Edition_Selected_Shape_Points_On { get; set; }
        /// <summary>Colour of a selected shape when it is highlighted.</summary>
        public Color _Couleur_Mise_En_Relief = Mdl_Plan_FonctionsPublics.CouleurDeSelection_Des_Composants;
        /// <summary>Pixels added to the line thickness of the shapes drawn on screen.</summary>
        public int _Distance_Ajout_Epaisseur_Composants;

        /// <summary>The shapes of every layer.</summary>
        public C_Sketch_Shape_List Shape_List
        {
            get
            {
                var list = new C_Sketch_Shape_List();
                foreach (C_Sketch_Layer layer in this.Layers_List)
                    list.Shape_List.AddRange(layer.Lst_Shapes);
                return list;
            }
        }

        /// <summary>The rooms layer, or null when the plan has none.</summary>
        public C_Sketch_Layer PIECES_Calque
        {
            get { return this.Layers_List.Find(c => c.Name_Value == Nom_Calque_Pieces); }
        }

        public bool Is_Calque_Visible(string _Nom_Calque)
        {
            C_Sketch_Layer layer = this.Layers_List.Find(c => c.Name_Value == _Nom_Calque);
            return layer != null && layer.Visible_Value;
        }

        /// <summary>Parameter sets of the plan's components, by component key.</summary>
        public bool ContainsKey(string _Clef)
        {
            return _Parametres_Composants.ContainsKey(_Clef);
        }
        public object Item(string _Clef)
        {
            return _Parametres_Composants[_Clef];
        }

        /// <summary>A length in millimetres as pixels of the plan at its zoom.</summary>
        public double Conversion_x(double _millimetres)
        {
            return _millimetres / 1000.0 * this.Scale_Unit_In_Pixel * this.ZoomValue;
        }
    }

    internal class C_Sketch_Shape_List
    {
        public List<C__Sketch_Base_Shape> Shape_List = new List<C__Sketch_Base_Shape>();
    }
}
