// Example: triangulates the polygon given on the command line (x1 y1 x2 y2 ...), or an L-shaped
// room, with part 014's TriangleNet mesh, and prints each triangle and the total area.
using System;
using System.Globalization;
using TriangleNet;
using TriangleNet.Data;
using TriangleNet.Geometry;

internal static class Program
{
    private static int Main(string[] args)
    {
        if (args.Length == 0)
            args = "0 0 4 0 4 2 2 2 2 5 0 5".Split(' ');
        var polygone = new InputGeometry();
        for (int i = 0; i + 1 < args.Length; i += 2)
            polygone.AddPoint(double.Parse(args[i], CultureInfo.InvariantCulture), double.Parse(args[i + 1], CultureInfo.InvariantCulture));

        var mesh = new Mesh();
        int n = mesh.Triangulate(polygone);
        double surface = 0;
        foreach (Triangle t in mesh.Triangles)
        {
            Console.WriteLine(string.Format(CultureInfo.InvariantCulture, "({0} {1}) ({2} {3}) ({4} {5})",
                t.vertices[0].X, t.vertices[0].Y, t.vertices[1].X, t.vertices[1].Y, t.vertices[2].X, t.vertices[2].Y));
            surface += t.Area;
        }
        Console.WriteLine(string.Format(CultureInfo.InvariantCulture, "{0} triangles, area {1}", n, surface));
        return 0;
    }
}
