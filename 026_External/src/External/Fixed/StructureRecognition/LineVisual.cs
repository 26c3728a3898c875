/*
 * Groups content visuals into one line and reports VisualType.Line. It also exposes the line's
 * baseline, text ascent and text descent as vertical metrics. UpdateVerticalBounds and
 * GetAscentDescent both take a line-space type plus a numeric value, and GetAscentDescent returns
 * its two results through out parameters.
 */
using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;
using External.Fixed.Structure;

namespace External.Fixed.StructureRecognition
{
	/// <summary>
	/// Represents a line visual that contains <see cref="ContentVisual"/>.
	/// </summary>
	internal sealed class LineVisual : ContainerVisual<ContentVisual>
	{
		/// <summary>
		/// Gets the visual type.
		/// </summary>
		public override VisualType VisualType
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			[SuppressMessage( "Microsoft.Design", "CA1065:DoNotRaiseExceptionsInUnexpectedLocations" )]
			get
			{
				return VisualType.Line;
			}
		}

		public double Baseline
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			get
			{
				// Baseline, TextAscent and TextDescent each return 0 here, whatever content the
				// line holds.
				return 0;
			}
		}

		public double TextAscent
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			get
			{
				return 0;
			}
		}

		public double TextDescent
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			get
			{
				return 0;
			}
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		private void GetAscentDescent( LineSpaceType lineSpaceType, double value, out double ascent, out double descent )
		{
			// C# requires out parameters to be assigned before returning, so both are set to 0.0.
			ascent = default (double);
			descent = default (double);
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		public void UpdateVerticalBounds( LineSpaceType lineSpaceType, double value )
		{
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		public LineVisual()
		{
		}
	}
}
