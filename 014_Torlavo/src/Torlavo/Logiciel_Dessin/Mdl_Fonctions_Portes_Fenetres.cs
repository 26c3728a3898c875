namespace Mdl_Fonctions_Portes_Fenetres
{
    /// <summary>
    /// How a door or window is built into its wall: a shape of the plan that holds the door's
    /// points when the door is built into it.
    /// </summary>
    internal class C_Menuiserie_typologie_de_construction : Torlavo.Logiciel_Dessin.C__Sketch_Base_Shape
    {
    }

    /// <summary>A door built into a segment of wall.</summary>
    internal class C_Menuiserie_porte_segment : C_Menuiserie_typologie_de_construction
    {
    }

    /// <summary>The range of openings of a frame.</summary>
    internal class C_Chassis_ouverture_gamme
    {
    }
}
