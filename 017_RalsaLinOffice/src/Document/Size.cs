using System;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Stores width and height dimensions.
	/// </summary>
	public struct Size : IEquatable<Size>
	{
		/// <summary>
		/// Gets the specified width.
		/// </summary>
		public double Width { get; private set; }
		/// <summary>
		/// Gets the specified height.
		/// </summary>
		public double Height { get; private set; }

		/// <summary>
		/// Initializes new instance of the <see cref="Size"/> structure.
		/// </summary>
		/// <param name="width">Width of size in points.</param>
		/// <param name="height">Height of size in points.</param>
		public Size(double width, double height)
			: this()
		{
			// Zero is allowed. NaN passes both checks because NaN < 0 is false.
			if (width < 0) throw new ArgumentOutOfRangeException(nameof(width), width, Messages.ValueNeedsToBeGreaterOrEqual(0));
			if (height < 0) throw new ArgumentOutOfRangeException(nameof(height), height, Messages.ValueNeedsToBeGreaterOrEqual(0));

			Width = width;
			Height = height;
		}

		/// <summary>
		/// Initializes new instance of the <see cref="Size"/> structure in the specified traditional unit.
		/// </summary>
		/// <param name="width">Width of the size.</param>
		/// <param name="height">Height of the size.</param>
		/// <param name="unit">Unit of the specified dimensions.</param>
		public Size(double width, double height, LengthUnit unit)
			: this(LengthUnitConverter.Convert(width, unit, LengthUnit.Point), LengthUnitConverter.Convert(height, unit, LengthUnit.Point))
		{
			// Nothing to do.
		}

		/// <summary>
		/// True only when both dimensions are exactly zero. A size of 0 x 5 is not empty.
		/// </summary>
		internal bool IsEmpty
		{
			get { return this.Width == 0 && this.Height == 0; }
		}

		internal Size SetWidth(double value)
		{
			return new Size(value, this.Height);
		}

		internal Size SetHeight(double value)
		{
			return new Size(this.Width, value);
		}

		internal Size ScaleWidth(double width)
		{
			// Keeps the aspect ratio. Example: 200 x 100 scaled to width 50 gives 50 x 25. A zero
			// Width divides by zero, which gives NaN or infinity as the height.
			return new Size(width, width / this.Width * this.Height);
		}

		internal Size ScaleHeight(double height)
		{
			// Example: 200 x 100 scaled to height 50 gives 100 x 50. A zero Height divides by zero
			// in the same way.
			return new Size(height / this.Height * this.Width, height);
		}

		/// <summary>
		/// Returns a value indicating whether this instance is equal to a specified size instance.
		/// </summary>
		/// <param name="other"><see cref="Size"/> to compare with this instance.</param>
		/// <returns><c>true</c> if <paramref name="other"/> has the same value as this instance; otherwise, <c>false</c>.</returns>
		public bool Equals(Size other)
		{
			return this.Width == other.Width && this.Height == other.Height;
		}

		/// <summary>
		/// Returns a value indicating whether this instance is equal to a specified object.
		/// </summary>
		/// <param name="obj"><see cref="Size"/> to compare with this instance.</param>
		/// <returns><c>true</c> if <paramref name="obj"/> is <see cref="Size"/> and has the same value as this instance; otherwise, <c>false</c>.</returns>
		public override bool Equals(object obj)
		{
			return obj is Size && this.Equals((Size)obj);
		}

		public override int GetHashCode()
		{
			// XOR of the two hashes means 3 x 5 and 5 x 3 get the same hash. They are still
			// unequal under Equals.
			return this.Width.GetHashCode() ^ this.Height.GetHashCode();
		}

		public override string ToString()
		{
			// Both units are formatted with the invariant culture. Example: 72 x 72 pt gives "2.54
			// cm x 2.54 cm (72.00 pt x 72.00 pt)".
			return FormattableString.Invariant($"{LengthUnitConverter.Convert(this.Width, LengthUnit.Point, LengthUnit.Centimeter):F2} cm x {LengthUnitConverter.Convert(this.Height, LengthUnit.Point, LengthUnit.Centimeter):F2} cm ({this.Width:F2} pt x {this.Height:F2} pt)");
		}

		/// <summary>
		/// Tests whether two <see cref="Size"/> specified objects have the same value.
		/// </summary>
		/// <param name="first">First <see cref="Size"/> instance.</param>
		/// <param name="second">Second <see cref="Size"/> instance.</param>
		/// <returns><c>true</c> if the values of the first and second parameters are equal otherwise, <c>false</c>.</returns>
		public static bool operator ==(Size first, Size second)
		{
			return first.Equals(second);
		}

		/// <summary>
		/// Tests whether two <see cref="Size"/> specified objects have different values.
		/// </summary>
		/// <param name="first">First <see cref="Size"/> instance.</param>
		/// <param name="second">Second <see cref="Size"/> instance.</param>
		/// <returns><c>true</c> if the values of the first and second parameters are <b>not</b> equal otherwise, <c>false</c>.</returns>
		public static bool operator !=(Size first, Size second)
		{
			return !(first == second);
		}
	}
}
