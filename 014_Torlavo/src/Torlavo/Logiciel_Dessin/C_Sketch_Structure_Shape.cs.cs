/*
 * Pairs a name with a public, writable list of elementary plan components.
 */
using System.Collections.Generic;

namespace Torlavo.Logiciel_Dessin
{
    class C_Sketch_Structure_Shape
    {
        public string Nom;
        public List<C_Plan_Structure_Composant_Elementaire> Liste_C_PlanStructure_Composant_Elementaire;

    }
}
