using System.Drawing;

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// What the door's white zone and opening angle use.
    /// </summary>
    partial class C_Shape_Door_Specific
    {
        /// <summary>Set while the door is only previewed during its creation.</summary>
        private bool _is_tmp_shape;
        private int _White_zone_mover_size_in_pixel;
        /// <summary>End of the door's link to its wall.</summary>
        private Dxf.DxfPoint _line_link_start;

        private C__Sketch_Base_Shape_Parameters _parameters
        {
            get { return this.C_shape_dessin_parametres; }
        }

        /// <summary>The joinery (door or window frame) the door is built into.</summary>
        private Mdl_Fonctions_Portes_Fenetres.C_Menuiserie_typologie_de_construction Get_Parent_Menuiserie_Object()
        {
            return this.construction_typology;
        }
    }
}

namespace Torlavo.Logiciel_Dessin.Dxf
{
    /// <summary>A point of a DXF drawing.</summary>
    internal class DxfPoint
    {
        public double X;
        public double Y;
    }
}

namespace Torlavo.Mdl_Ressources
{
    internal static class __VECTORS
    {
        /// <summary>The vector from the first point to the second.</summary>
        public static Torlavo.Logiciel_Dessin.Dxf.DxfPoint Return_Shorter_Vector_To_This_Point(ref Torlavo.Logiciel_Dessin.Dxf.DxfPoint _depart, ref Torlavo.Logiciel_Dessin.Dxf.DxfPoint _point)
        {
            return new Torlavo.Logiciel_Dessin.Dxf.DxfPoint { X = _point.X - _depart.X, Y = _point.Y - _depart.Y };
        }
    }
}

namespace Torlavo.Logiciel_Dessin.Resources.Droite
{
    internal class Droite
    {
        internal static class Z_Z_Public_DLL
        {
            /// <summary>Size of a text in a font.</summary>
            public static RectangleF Measure_Texte(string _texte, Font _police)
            {
                using (var bmp = new Bitmap(1, 1))
                using (var g = Graphics.FromImage(bmp))
                {
                    SizeF s = g.MeasureString(_texte, _police);
                    return new RectangleF(0, 0, s.Width, s.Height);
                }
            }
        }
    }
}
