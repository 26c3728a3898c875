/*
 * Read-only views of mesh segments and triangles: vertex indices P0 to P2, neighbor indices N0 to
 * N2, accessors that return the linked vertex, neighbor or segment objects, plus a boundary
 * marker, a region and an area that can be set.
 */
using System.Runtime;
using System.Security;
using System.Runtime.CompilerServices;
namespace TriangleNet.Geometry
{
	internal interface ISegment
	{
		int P0 { get; }

		int P1 { get; }

		int Boundary { get; }

		Data.Vertex GetVertex(int index);

		ITriangle GetTriangle(int index);
	}

	internal interface ITriangle
	{
		int ID { get; }

		int P0 { get; }

		int P1 { get; }

		int P2 { get; }

		Data.Vertex GetVertex(int index);

		bool SupportsNeighbors { get; }

		int N0 { get; }

		int N1 { get; }

		int N2 { get; }

		ITriangle GetNeighbor(int index);

		ISegment GetSegment(int index);

		double Area { get; set; }

		int Region { get; }
	}
}
