/*
 * Contract for a triangulation algorithm: Triangulate works on the given Mesh and returns an int.
 */
using System.Runtime;
using System.Security;
using System.Runtime.CompilerServices;

namespace TriangleNet.Algorithm
{
	internal interface ITriangulator
	{
		int Triangulate(Mesh mesh);
	}
}
