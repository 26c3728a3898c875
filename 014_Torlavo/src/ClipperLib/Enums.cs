/*
 * Enumerations for polygon clipping and offsetting: the set operation, the fill rule, whether a
 * polygon is subject or clip, edge side and direction, and how joins and open path ends are
 * shaped.
 */
using System.Runtime;
using System.Security;
using System.Runtime.CompilerServices;

namespace ClipperLib
{
	internal enum ClipType
	{
		ctIntersection,
		ctUnion,
		ctDifference,
		ctXor
	}

	internal enum Direction
	{
		dRightToLeft,
		dLeftToRight
	}

	internal enum EdgeSide
	{
		esLeft,
		esRight
	}

	internal enum EndType
	{
		etClosedPolygon,
		etClosedLine,
		etOpenButt,
		etOpenSquare,
		etOpenRound
	}

	internal enum JoinType
	{
		jtSquare,
		jtRound,
		jtMiter
	}

	internal enum PolyFillType
	{
		pftEvenOdd,
		pftNonZero,
		pftPositive,
		pftNegative
	}

	internal enum PolyType
	{
		ptSubject,
		ptClip
	}
}
