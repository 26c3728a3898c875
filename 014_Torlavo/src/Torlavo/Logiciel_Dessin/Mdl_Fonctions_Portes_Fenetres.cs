namespace Mdl_Fonctions_Portes_Fenetres
{
    /// <summary>
    /// How a door or window is built into its wall. The shapes only hold it.
    /// </summary>
    internal class C_Menuiserie_typologie_de_construction
    {
    }
}
