/*
 * Group drawing for a page; it only reports DrawingType.Page and otherwise keeps GroupDrawing
 * behaviour.
 */
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics;


namespace External.Fixed.Content
{
	internal sealed class PageDrawing: GroupDrawing
	{
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		public override DrawingType DrawingType
		{
			get { return DrawingType.Page; }
		}
	}
}
