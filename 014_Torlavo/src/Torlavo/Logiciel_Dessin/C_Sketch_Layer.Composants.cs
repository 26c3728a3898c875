using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// What the plan's properties read from a layer: whether it is drawn on top, and its shapes by component.
    /// </summary>
    partial class C_Sketch_Layer
    {
        /// <summary>When set, the layer is drawn over the others.</summary>
        public bool CalqueFait_monter_en_premier_plan { get; set; }

        /// <summary>
        /// The layer's shapes grouped by the component they belong to: the owner's key, or the
        /// shape's own key for a shape that belongs to no other.
        /// </summary>
        public Dictionary<string, List<C__Sketch_Base_Shape>> Dico_ShapesList
        {
            get
            {
                return this.Lst_Shapes
                    .GroupBy(s => s.Shape_Key_Owner ?? s.Shape_Key ?? "")
                    .ToDictionary(g => g.Key, g => g.ToList());
            }
        }
    }
}
