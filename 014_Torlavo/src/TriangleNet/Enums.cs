/*
 * Result codes for direction search, vertex insertion and point location, node renumbering
 * options, the three triangulation algorithms and the vertex classes a mesh tracks.
 */
using System.Runtime;
using System.Security;
using System.Runtime.CompilerServices;

namespace TriangleNet
{
	internal enum FindDirectionResult
	{
		Within,
		Leftcollinear,
		Rightcollinear
	}

	internal enum InsertVertexResult
	{
		Successful,
		Encroaching,
		Violating,
		Duplicate
	}

	internal enum LocateResult
	{
		InTriangle,
		OnEdge,
		OnVertex,
		Outside
	}

	internal enum NodeNumbering
	{
		None,
		Linear,
		CuthillMcKee
	}

	internal enum TriangulationAlgorithm
	{
		Dwyer,
		Incremental,
		SweepLine
	}

	internal enum VertexType
	{
		InputVertex,
		SegmentVertex,
		FreeVertex,
		DeadVertex,
		UndeadVertex
	}
}
