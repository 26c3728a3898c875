namespace External.Rendering.DocumentObjectModel
{
	using System;
	using System.Diagnostics;
	using System.Diagnostics.CodeAnalysis;
	using System.Globalization;
	using System.Xml.Serialization;

	/// <summary>
	/// Represents a measurement unit used throughout MigraDoc.
	/// </summary>
	internal struct Unit : IEquatable<Unit>
	{
		/// <summary>
		/// The representation of an empty unit.
		/// </summary>
		public static readonly Unit Empty = new Unit();

		private readonly double value;
		private readonly UnitType type;

		/// <summary>
		/// Initializes a new instance of the <see cref="Unit"/> class. The value is taken as a point value.
		/// </summary>
		/// <param name="point">The number of points.</param>
		public Unit(double point)
		{
			this.value = point;
			this.type = UnitType.Point;
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="Unit"/> class.
		/// </summary>
		/// <param name="value">The number of the units.</param>
		/// <param name="type">The type of the units.</param>
		public Unit(double value, UnitType type)
		{
			this.value = value;
			this.type = type;
		}

		/// <summary>
		/// Gets the number of units from which an instance of this struct was created from.
		/// </summary>
		public double Value
		{
			get { return this.value; }
		}

		/// <summary>
		/// Gets the type from which an instance of this struct was created from.
		/// </summary>
		public UnitType Type
		{
			get { return this.type; }
		}

		/// <summary>
		/// Determines whether this instance is the representation of an empty unit.
		/// </summary>
		public bool IsEmpty
		{
			// A default-constructed Unit has value 0 and the enum's zero type, so it is empty only
			// when that pair matches exactly; new Unit(0) in points can differ.
			get { return this.Equals(Unit.Empty); }
		}

		/// <summary>
		/// Converts the unit to point.
		/// </summary>
		public double Point
		{
			get
			{
				// 72 points make an inch and an inch is 25.4 mm, so 25.4 mm gives 72 pt, 1 cm
				// gives about 28.35 pt, and 2 in gives 144 pt.
				switch (this.type)
				{
					case UnitType.Millimeter:
						return this.value * 72.0 / 25.4;

					case UnitType.Centimeter:
						return this.value * 72.0 / 2.54;

					case UnitType.Inch:
						return this.value * 72.0;

					default:
						Debug.Assert(this.type == UnitType.Point, "Unexpected internal type." +
							"Did you use 'unsafe' code?");
						return this.value;
				}
			}
		}

		/// <summary>
		/// Gets the suffix for the specified XAML unit.
		/// </summary>
		private static string GetSuffix(UnitType unitType)
		{
			switch (unitType)
			{
				case UnitType.Millimeter:
					return "mm";
				case UnitType.Centimeter:
					return "cm";
				case UnitType.Inch:
					return "in";
				default:
					Debug.Assert(unitType == UnitType.Point, "Unexpected internal type." +
						"Did you use 'unsafe' code?");
					// A null suffix turns into nothing when concatenated, so a point value prints
					// as a bare number such as "12".
					return null; // Points are 'pt' in XML and none in XAML
			}
		}

		/// <summary>
		/// Indicates whether this instance is equal to the specified Unit.
		/// 1m and 1mm are different values, indicating the same. If you compare 1m and
		/// 1mm, they are not equal, even both return the same size.
		/// </summary>
		public bool Equals(Unit other)
		{
			// Comparison uses the stored pair, not the converted size, so 10 mm and 1 cm are
			// unequal even though both come to about 28.35 pt.
			return this.value == other.value && this.type == other.type;
		}

		/// <summary>
		/// Indicates whether this instance is equal to the specified object.
		/// 1m and 1mm are different values, indicating the same. If you compare 1m and
		/// 1mm, they are not equal, even both return the same size.
		/// </summary>
		public override bool Equals(object obj)
		{
			return obj is Unit && this.Equals((Unit)obj);
		}

		/// <summary>
		/// Serves as a hash function for a particular type. Is suitable for use
		/// in hashing algorithms and data structures like a hash table.
		/// </summary>
		public override int GetHashCode()
		{
			// Hashing the stored value and type together matches Equals, so equal units always
			// share a hash code.
			return this.value.GetHashCode() + 17 * this.type.GetHashCode();
		}

		/// <summary>
		/// Returns a textual representation of this instance. Result is the internal
		/// unit type and value. No centimeter, point, inch, or millimeter conversion.
		/// </summary>
		[SuppressMessage(
			"Microsoft.Globalization",
			"CA1304:SpecifyCultureInfo",
			MessageId = "System.Double.ToString",
			Justification = "Type converter shouldn't depend on culture.")]
		[SuppressMessage(
			"Microsoft.Globalization",
			"CA1305:SpecifyIFormatProvider",
			MessageId = "System.Double.ToString",
			Justification = "Type converter shouldn't depend on culture.")]
		public override string ToString()
		{
			// We must not use current thread's culture here
			// because this can result in problems with canges to the writing system
			// (for example in Arabic or Japanese cultures)
			return this.value.ToString(CultureInfo.InvariantCulture.NumberFormat) +
				Unit.GetSuffix(this.type);
		}

		/// <summary>
		/// Implements comparison for two Unit objects.
		///	1m and 1mm are different values, indicating the same. If you compare 1m and
		/// 1mm, they are not equal, even both return the same size.
		/// </summary>
		public static bool operator ==(Unit l, Unit r)
		{
			// Must stay consistent with Equals; neither operator converts units before comparing.
			return l.value == r.value && l.type == r.type;
		}

		/// <summary>
		/// Indicates whether the left parameter is not equal to the right one.
		///	1m and 1mm are different values, indicating the same. If you compare 1m and
		/// 1mm, they are not equal, even both return the same size.
		/// </summary>
		public static bool operator !=(Unit l, Unit r)
		{
			return l.value != r.value || l.type != r.type;
		}

		/// <summary>
		/// Allows implicit casting from a double to a Unit measured in points.
		/// </summary>
		public static implicit operator Unit(double value)
		{
			// A bare double always becomes a point value, so 10 becomes 10 pt and never 10 mm.
			return new Unit(value);
		}

		/// <summary>
		/// Allows implicit casting from a Unit measured in points to a double.
		/// </summary>
		public static implicit operator double(Unit value)
		{
			// Reading a Unit as a double converts to points, which loses the original unit type,
			// so a round trip gives a point Unit.
			return value.Point;
		}
	}
}
