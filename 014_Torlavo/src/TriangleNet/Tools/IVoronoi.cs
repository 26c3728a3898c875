/*
 * A Voronoi result exposes its points as an array and its regions as a list.
 */
using System.Collections.Generic;
using System.Runtime;
using System.Security;
using System.Runtime.CompilerServices;
namespace TriangleNet.Tools
{
	internal interface IVoronoi
	{
		TriangleNet.Geometry.Point[] Points { get; }

		List<VoronoiRegion> Regions { get; }
	}
}
