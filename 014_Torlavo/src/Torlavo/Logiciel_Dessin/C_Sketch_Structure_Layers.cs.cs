/*
 * Pairs a name with a list of structure shapes; both are public, writable fields.
 */
using System.Collections.Generic;

namespace Torlavo.Logiciel_Dessin
{
    class C_Sketch_Structure_Layers
    {
        public string Nom;
        public List<C_Sketch_Structure_Shape> Liste_C_PlanStructure_Composant;

    }
}
