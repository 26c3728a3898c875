using System;
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Represent border of <see cref="DocumentElement"/> (<see cref="Table"/>, <see cref="Section"/> etc.)
	/// </summary>
	public struct SingleBorder : IEquatable<SingleBorder>
	{
		/// <summary>
		/// Default value: style 0, no color, width 0, no open XML style. The width check does not
		/// run for it because no constructor is called.
		/// </summary>
		public static readonly SingleBorder None;
		private readonly BorderStyle style;
		private readonly Color color;
		private readonly double width;
		private readonly int space;
		private readonly bool shadow;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal readonly string openXmlStyle;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal readonly double? borderLineWidth;

		/// <summary>
		/// Initializes new instance of the <see cref="SingleBorder"/> structure with specific <paramref name="style"/>, <paramref name="color"/> and <paramref name="width"/>.
		/// </summary>
		/// <param name="style">Border style.</param>
		/// <param name="color">Border color.</param>
		/// <param name="width">Border width in points.</param>
		public SingleBorder(BorderStyle style, Color color, double width)
			: this(style, color, width, 0)
		{
			//Nothing to do.
		}

		/// <summary>
		/// Initializes new instance of the <see cref="SingleBorder"/> structure with specific <paramref name="style"/>, <paramref name="color"/> and <paramref name="width"/>.
		/// </summary>
		/// <param name="style">Border style.</param>
		/// <param name="color">Border color.</param>
		/// <param name="width">Border width in points.</param>
		/// <param name="space">Border space in points.</param>
		internal SingleBorder(BorderStyle style, Color color, double width, int space)
			: this(style, color, width, space, false, null, null)
		{
			//Nothing to do.
		}

		internal SingleBorder(BorderStyle style, Color color, double width, int space, bool shadow, string openXmlStyle, double? borderLineWidth)
		{
			// A visible style needs a positive width. None and the internal -1 style may have zero
			// width.
			if (style != BorderStyle.None && (int)style != -1 && width <= 0)
			{
				throw new ArgumentOutOfRangeException(nameof(width), width, Messages.ValueNeedsToBeGreater(0));	
			}

			this.style = style;
			this.color = color;
			this.width = width;
			this.space = space;
			this.shadow = shadow;
			this.openXmlStyle = openXmlStyle;
			this.borderLineWidth = borderLineWidth;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal BorderStyle StyleOrNone
		{
			get { return style; }
		}

		/// <summary>
		/// Gets the border style.
		/// </summary>
		public BorderStyle Style
		{
			// Any negative internal style is reported as None. StyleOrNone exposes the raw value.
			get { return (int)style < 0 ? BorderStyle.None : style; }
		}

		/// <summary>
		/// Gets the border color.
		/// </summary>
		public Color Color
		{
			get { return color; }
		}

		/// <summary>
		/// Gets the border width in points.
		/// </summary>
		public double Width
		{
			get { return width; }
		}

		/// <summary>
		/// Gets the border space in points.
		/// </summary>
		public int Space
		{
			get { return space; }
		}

		internal bool Shadow
		{
			get { return shadow; }
		}

		/// <summary>
		/// Returns a value indicating whether this instance is equal to a specified <see cref="SingleBorder"/> instance.
		/// </summary>
		/// <param name="other"><see cref="SingleBorder"/> to compare with this instance.</param>
		/// <returns><c>true</c> if other has the same value as this instance; otherwise, <c>false</c>.</returns>
		public bool Equals(SingleBorder other)
		{
			// Compares the raw style, so a -1 border and a None border are not equal, although
			// both report Style as None. borderLineWidth is not compared.
			return
				this.style == other.style &&
				this.color == other.color &&
				this.width == other.width &&
				this.space == other.space &&
				this.shadow == other.shadow &&
				this.openXmlStyle == other.openXmlStyle;
		}

		/// <summary>
		/// Returns a value indicating whether this instance is equal to a specified object.
		/// </summary>
		/// <param name="obj"><see cref="SingleBorder"/> to compare with this instance.</param>
		/// <returns><c>true</c> if <paramref name="obj"/> is <see cref="SingleBorder"/> and has the same value as this instance; otherwise, <c>false</c>.</returns>
		public override bool Equals(object obj)
		{
			return obj is SingleBorder && this.Equals((SingleBorder)obj);
		}

		/// <summary>
		/// Returns the hashcode for this instance.
		/// </summary>
		/// <returns>A 32-bit signed integer hash code.</returns>
		public override int GetHashCode()
		{
			return 
				style.GetHashCode() ^
				color.GetHashCode() ^
				width.GetHashCode() ^
				space.GetHashCode() ^
				shadow.GetHashCode() ^
				(openXmlStyle ?? string.Empty).GetHashCode();
		}

		public override string ToString()
		{
			if (this.Style == BorderStyle.None)
				return nameof(BorderStyle.None);
			else
				return FormattableString.Invariant($"{nameof(Style)}: {style}, {nameof(Color)}: {color}, {nameof(Width)}: {width}, {nameof(Space)}: {space}");
		}

		/// <summary>
		/// Tests whether two <see cref="SingleBorder"/> specified objects have the same value.
		/// </summary>
		/// <param name="first">First <see cref="SingleBorder"/> instance.</param>
		/// <param name="second">Second <see cref="SingleBorder"/> instance.</param>
		/// <returns><c>true</c> if the values of the first and second parameters are equal otherwise, <c>false</c>.</returns>
		public static bool operator ==(SingleBorder first, SingleBorder second)
		{
			return first.Equals(second);
		}

		/// <summary>
		/// Tests whether two <see cref="SingleBorder"/> specified objects have different values.
		/// </summary>
		/// <param name="first">First <see cref="SingleBorder"/> instance.</param>
		/// <param name="second">Second <see cref="SingleBorder"/> instance.</param>
		/// <returns><c>true</c> if the values of the first and second parameters are <b>not</b> equal otherwise, <c>false</c>.</returns>
		public static bool operator !=(SingleBorder first, SingleBorder second)
		{
			return !(first == second);
		}
	}
}
