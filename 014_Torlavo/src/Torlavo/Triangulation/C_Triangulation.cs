namespace Torlavo.Triangulation
{
    /// <summary>A room's triangulation from its measured lengths.</summary>
    internal class C_Triangulation
    {
    }

    /// <summary>A measured length of a room.</summary>
    internal class LongueursCarrez
    {
    }

    /// <summary>A shape of a triangulation other than a triangle (an arc).</summary>
    internal class C_Triangulation_Formes_specifique
    {
    }

    /// <summary>A room drawn as a set of shapes.</summary>
    internal class C_Formes_Complexes
    {
    }
}
