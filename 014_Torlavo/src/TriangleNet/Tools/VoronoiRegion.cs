namespace TriangleNet.Tools
{
    /// <summary>A cell of a Voronoi diagram (only named by IVoronoi).</summary>
    internal class VoronoiRegion
    {
    }
}
