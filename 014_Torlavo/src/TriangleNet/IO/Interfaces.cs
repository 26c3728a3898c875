/*
 * Two file contracts: one reads an InputGeometry from a file name, the other imports and writes a
 * whole Mesh.
 */
using System.Runtime;
using System.Security;
using System.Runtime.CompilerServices;
namespace TriangleNet.IO
{
	internal interface IGeometryFormat
	{
		Geometry.InputGeometry Read(string filename);
	}
	internal interface IMeshFormat
	{
		Mesh Import(string filename);

		void Write(Mesh mesh, string filename);
	}
}
