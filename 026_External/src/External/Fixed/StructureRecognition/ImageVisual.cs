/*
 * Wraps an Image as a content visual that reports its kind as VisualType.Image and can be ordered
 * against other image visuals through IComparable. The image sits in a private field, and its only
 * setter is private, so it can change only from inside this class.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;
using External.Fixed.Content;
using External.Fixed.Structure;

namespace External.Fixed.StructureRecognition
{
	/// <summary>
	/// Represents an image visual.
	/// </summary>
	internal sealed class ImageVisual : ContentVisual, IComparable<ImageVisual>
	{
		private Image image;

		/// <summary>
		/// Gets the image.
		/// </summary>
		public Image Image
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			get
			{
				return image;
			}

			[MethodImpl( MethodImplOptions.NoInlining )]
			private set
			{
				image = value;
			}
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
				// The value is a constant, so callers can branch on VisualType without a type
				// test.
				return VisualType.Image;
			}
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		public override string ToText()
		{
			return null;
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		public override string ToString()
		{
			return null;
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		[SuppressMessage( "Microsoft.Performance", "CA1822:MarkMembersAsStatic" )]
		public int CompareTo( ImageVisual other )
		{
			// Every call returns zero, so any two image visuals rank as equal under this
			// comparison.
			return 0;
		}
	}
}
