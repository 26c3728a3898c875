using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;
using External.Fixed.Structure;

namespace External.Fixed.StructureRecognition
{
	/// <summary>
	/// Represents a visual element that can hold a <see cref="Visual"/> that can present content.
	/// </summary>
	internal sealed class PageVisual : ContainerVisual<Visual>
	{
		/// <summary>
		/// Initializes a new instance of the <see cref="PageVisual"/> class.
		/// </summary>
		/// <param name="bounds">The bounds of the page.</param>
		[MethodImpl( MethodImplOptions.NoInlining )]
		public PageVisual( Rectangle bounds )
		{
		}

		/// <summary>
		/// Gets the visual type.
		/// </summary>

		public override VisualType VisualType
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			[SuppressMessage( "Microsoft.Design", "CA1065:DoNotRaiseExceptionsInUnexpectedLocations" )]
			get
			{
				// The type is a fixed constant, so code that switches on VisualType treats every
				// page visual the same way.
				return VisualType.Page;
			}
		}

		/// <summary>
		/// Appends the item that filled the area of page to avoid generating widows/orphans.
		/// </summary>

		[MethodImpl( MethodImplOptions.NoInlining )]
		public void AppendWhitespace()
		{
		}
	}
}
