using System;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Immutable value holding a width and height, always stored in meters; the Set and Scale
	/// methods return new instances and leave this one unchanged.
	/// </summary>
	public struct Size : IEquatable<Size>
	{
		public double Width
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get;
			[MethodImpl(MethodImplOptions.NoInlining)]
			private set;
		}

		public double Height
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get;
			[MethodImpl(MethodImplOptions.NoInlining)]
			private set;
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="Size"/> struct
		/// which will represent a <paramref name="width"/>m by <paramref name="height"/>m size.
		/// </summary>
		/// <param name="width">The width of the <see cref="Size"/> in meters.</param>
		/// <param name="height">The height of the <see cref="Size"/> in meters.</param>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public Size(double width, double height) : this()
		{
			Width = width;
			Height = height;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public Size(double width, double height, LengthUnit unit) : this()
		{
			// Both sides are converted to meters here, so Width and Height never keep the caller's
			// unit.
			Width = Length.ConvertTo(width, unit, LengthUnit.Meter);
			Height = Length.ConvertTo(height, unit, LengthUnit.Meter);
		}

		internal bool IsEmpty
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				// Only a size where both sides are zero counts as empty; 0 by 0.1 is not empty.
				return Width == 0 && Height == 0;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal Size SetWidth(double value)
		{
			return new Size(value, this.Height);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal Size SetHeight(double value)
		{
			return new Size(this.Width, value);
		}

		/// <summary>
		/// The argument is a factor, not a new width: width 0.2 scaled by 0.5 gives 0.1, with
		/// height unchanged.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal Size ScaleWidth(double width)
		{
			return new Size(Width * width, Height);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal Size ScaleHeight(double height)
		{
			return new Size(Width, Height * height);
		}

		/// <summary>
		/// Indicates whether the current object is equal to another object of the same type.
		/// </summary>
		/// <returns>
		/// true if the current object is equal to the <paramref name="other"/> parameter; otherwise, false.
		/// </returns>
		/// <param name="other">An object to compare with this object.</param>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public bool Equals(Size other)
		{
			// Exact double comparison, so sizes that differ only by rounding from unit conversion
			// are not equal, and a NaN side makes a size unequal to itself.
			return
				Width == other.Width &&
				Height == other.Height;
		}

		/// <summary>
		/// Indicates whether this instance and a specified object are equal.
		/// </summary>
		/// <param name="obj">Another object to compare to.</param>
		/// <returns>
		/// true if <paramref name="obj"/> and this instance are the same type and represent the same value; otherwise, false.
		/// </returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public override bool Equals(Object obj)
		{
			// Null and any non-Size object compare unequal.
			if (!(obj is Size))
				return false;

			return Equals((Size) obj);
		}

		/// <summary>
		/// Returns the hash code for this instance.
		/// </summary>
		/// <returns>
		/// A 32-bit signed integer that is the hash code for this instance.
		/// </returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public override int GetHashCode()
		{
			// Hashes the same two values that Equals compares.
			return HashCodeHelper.Calculate(new
			{
				Width,
				Height
			});
		}

		/// <summary>
		/// Converts the value of this instance to its equivalent string representation.
		/// </summary>
		/// <returns>
		/// The string representation of the value of this instance.
		/// </returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public override string ToString() => $"{{Width={Width} Height={Height}}}";

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool operator ==(Size first, Size second) => first.Equals(second);

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool operator !=(Size first, Size second) => !(first == second);
	}
}
