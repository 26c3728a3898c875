/*
 * Turns lines of content into paragraph visuals, from either a list of LineVisual or a range of
 * SegmentLineVisual items. The class is static with no fields, so calls share no state and need no
 * particular order. BuildParagraphs accepts any enumerable of lines, and CorrectLineSpaceType
 * works on one LineVisual at a time.
 */
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;
using External.Fixed.Structure;

namespace External.Fixed.StructureRecognition
{
	/// <summary>
	/// Generates paragraphs from <see cref="SegmentLineVisual"/> objects.
	/// </summary>
	[SuppressMessage( "Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode" )]
	internal static class ParagraphBuilder
	{
		[MethodImpl( MethodImplOptions.NoInlining )]
		[SuppressMessage( "Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity" )]
		[SuppressMessage( "Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling" )]
		public static IEnumerable<ParagraphVisual> ConvertSegmentLinesToParagraphs( List<SegmentLineVisual> segmentLines, int fromIndex, int toIndex )
		{
			// fromIndex and toIndex pick the range of segmentLines to convert; the body returns
			// null for any range.
			return null;
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		public static IEnumerable<ParagraphVisual> ConvertLinesToParagraphs( List<LineVisual> lines )
		{
			// Returns null whatever list is passed, including an empty one.
			return null;
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		private static IEnumerable<ParagraphVisual> BuildParagraphs( IEnumerable<LineVisual> lines )
		{
			return null;
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		private static void CorrectLineSpaceType( LineVisual l )
		{
		}
	}
}
