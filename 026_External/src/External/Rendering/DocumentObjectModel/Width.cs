namespace External.Rendering.DocumentObjectModel
{
	using System;
	using System.Globalization;

	/// <summary>
	/// Represents the width of a table.
	/// </summary>
	internal struct Width : IEquatable<Width>
	{
		/// <summary>
		/// Represents the automatic width of a table.
		/// </summary>
		public static readonly Width Auto = new Width(double.NaN, WidthUnit.Auto);

		/// <summary>
		/// Gets the value of the width.
		/// </summary>
		public double Value { get; private set; }

		/// <summary>
		/// Gets the unit of the width.
		/// </summary>
		public WidthUnit Unit { get; private set; }

		/// <summary>
		/// Initializes a new instance of the <see cref="Width"/> struct.
		/// </summary>
		/// <param name="value">The value of the width.</param>
		/// <param name="unit">The unit of the width.</param>
		public Width(double value, WidthUnit unit)
			: this()
		{
			this.Value = value;
			this.Unit = unit;
		}

		/// <inheritdoc/>
		public bool Equals(Width other)
		{
			// Auto stores NaN, and NaN never compares equal with ==, so double.Equals is used,
			// which treats NaN as equal to itself.
			return this.Value.Equals(other.Value) && this.Unit == other.Unit;
		}

		/// <inheritdoc/>
		public override bool Equals(object obj)
		{
			return obj is Width && this.Equals((Width)obj);
		}

		/// <inheritdoc/>
		public override int GetHashCode()
		{
			// NaN values hash alike, so two Auto widths share a hash code, consistent with
			// Equals.
			return this.Value.GetHashCode() + 17 * this.Unit.GetHashCode();
		}

		/// <inheritdoc/>
		public override string ToString()
		{
			// Because Equals treats NaN as equal to itself, Auto matches this check rather than
			// falling through to the numeric form below.
			if (this.Equals(Width.Auto))
				return "Auto";

			// Invariant culture keeps a dot as the decimal separator, matching how RowHeight
			// formats its values.
			return this.Value.ToString(CultureInfo.InvariantCulture) + this.Unit.ToXamlString();
		}
	}
}
