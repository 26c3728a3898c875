namespace External.Rendering.DocumentObjectModel.Tables
{
	using System;
	using System.Globalization;

	/// <summary>
	/// Represents the height of a row.
	/// </summary>
	internal struct RowHeight : IEquatable<RowHeight>
	{
		/// <summary>
		/// Represents the automatic height of a row.
		/// </summary>
		public static readonly RowHeight Auto = new RowHeight(0, RowHeightRule.Auto);

		/// <summary>
		/// Gets the value of the row height.
		/// </summary>
		public double Value { get; private set; }

		/// <summary>
		/// Gets the rule used to determine the minimum height of a row.
		/// </summary>
		public RowHeightRule Rule { get; private set; }

		/// <summary>
		/// Initializes a new instance of the <see cref="RowHeight"/> struct.
		/// </summary>
		/// <param name="value">The value of the row height.</param>
		/// <param name="rule">The rule used to determine the minimum height of a row.</param>
		public RowHeight(double value, RowHeightRule rule)
			: this()
		{
			// Value is stored as given, with no range check, so zero or negative heights pass
			// through unchanged.
			this.Value = value;
			this.Rule = rule;
		}

		/// <inheritdoc/>
		public bool Equals(RowHeight other)
		{
			return this.Value == other.Value && this.Rule == other.Rule;
		}

		/// <inheritdoc/>
		public override bool Equals(object obj)
		{
			return obj is RowHeight && this.Equals((RowHeight)obj);
		}

		/// <inheritdoc/>
		public override int GetHashCode()
		{
			// Equal heights share a value and a rule, so equal instances always produce equal hash
			// codes.
			return this.Value.GetHashCode() + 17 * this.Rule.GetHashCode();
		}

		/// <inheritdoc/>
		public override string ToString()
		{
			// Auto is value 0 with the Auto rule; a zero height under any other rule falls through
			// to the numeric forms below.
			if (this.Equals(Auto))
				return "Auto";

			// Invariant culture keeps the decimal separator a dot, so 12.5 prints as "12.5"
			// whatever the thread culture is.
			IFormatProvider format = CultureInfo.InvariantCulture.NumberFormat;

			switch (this.Rule)
			{
				case RowHeightRule.ExactMinimum:
					return this.Value.ToString(format) + "Min";
				case RowHeightRule.ExactMaximum:
					return this.Value.ToString(format) + "Max";
				default:
					// Every rule other than the two exact ones, including Auto with a non-zero
					// value, prints with the point suffix of WidthUnit.
					return this.Value.ToString(format) + WidthUnit.Point.ToXamlString();
			}
		}
	}
}
