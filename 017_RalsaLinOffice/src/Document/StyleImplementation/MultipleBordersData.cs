/*
 * Stores a fixed number of optional borders in an array that is never changed after construction:
 * SetBorder, SetBorders and SetNullBordersToNone each copy the array and return a new value, so
 * struct copies that share an array never see each other's changes. A default instance has a null
 * array, which Length, HasSomeBorder, Equals and GetHashCode treat as empty. Equality compares
 * element by element, and Merge lays one set of borders over another.
 */
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Office.Document.StyleImplementation
{
	[SuppressMessage("Microsoft.Performance", "CA1815", Justification = "All fields are readonly. Also, an equality comparison exists.")]
	internal struct MultipleBordersData : System.IEquatable<MultipleBordersData>
	{
		#region Fields

		/// <summary>
		/// A null slot means the border is not set; the array itself is null only in a
		/// default-constructed struct.
		/// </summary>
		private readonly SingleBorder?[] borders;

		#endregion Fields

		public MultipleBordersData(int length) => this.borders = new SingleBorder?[length];

		/// <summary>
		/// Every slot gets the same border, so length 4 with None gives four None entries.
		/// </summary>
		public MultipleBordersData(int length, SingleBorder? border)
			: this(length)
		{
			for (var i = 0; i < length; i++) this.borders[i] = border;
		}

		#region Construction

		/// <summary>
		/// Used by the copy-on-write setters: the source array is copied first so the source value
		/// is unchanged. An index outside 0..Length-1 throws IndexOutOfRangeException, and
		/// duplicate indices just write the same border twice.
		/// </summary>
		private MultipleBordersData(MultipleBordersData source, IEnumerable<int> indices, SingleBorder? border)
		{
			this.borders = new SingleBorder?[source.borders.Length];
			source.borders.CopyTo(this.borders, 0);

			foreach (var index in indices)
				this.borders[index] = border;
		}

		private MultipleBordersData(MultipleBordersData source, int index, SingleBorder? border)
		{
			this.borders = new SingleBorder?[source.borders.Length];
			source.borders.CopyTo(this.borders, 0);

			this.borders[index] = border;
		}

		private MultipleBordersData(MultipleBordersData source)
		{
			this.borders = new SingleBorder?[source.borders.Length];
			source.borders.CopyTo(this.borders, 0);
		}

		#endregion Construction

		#region Methods

		public MultipleBordersData SetBorders(IEnumerable<int> indices, SingleBorder? border) =>
			new MultipleBordersData(this, indices, border);

		public MultipleBordersData SetBorder(int index, SingleBorder? border) =>
			new MultipleBordersData(this, index, border);

		/// <summary>
		/// Turns every unset slot into SingleBorder.None and keeps set slots, so [null, B1] becomes
		/// [None, B1].
		/// </summary>
		public MultipleBordersData SetNullBordersToNone()
		{
			var result = new MultipleBordersData(this.borders.Length);
			this.borders.CopyTo(result.borders, 0);

			for (var i = 0; i < this.borders.Length; i++)
				if (!this.borders[i].HasValue)
					result.borders[i] = SingleBorder.None;

			return result;
		}

		#endregion Methods

		#region Properties

		public SingleBorder? this[int index] => this.borders[index];

		#endregion Properties

		#region Equality

		public bool Equals(MultipleBordersData other)
		{
			if (this.borders == null)
				return other.borders == null;
			else if (other.borders == null)
				return false;

			if (this.borders.Length != other.borders.Length)
				return false;

			for (var i = 0; i < this.borders.Length; i++)
			{
				var borderThis = this.borders[i];
				var borderOther = other.borders[i];

				if (borderThis.HasValue != borderOther.HasValue ||
					borderThis.HasValue &&
						borderThis.GetValueOrDefault() != borderOther.GetValueOrDefault())
					return false;
			}

			return true;
		}

		public override bool Equals(object obj) => obj is MultipleBordersData && this.Equals((MultipleBordersData)obj);

		/// <summary>
		/// XOR of the set borders' hashes, with unset slots adding 0, so arrays equal under Equals
		/// hash alike.
		/// </summary>
		public override int GetHashCode()
		{
			if (this.borders == null)
				return 0;

			var result = 0;

			foreach (var border in this.borders)
				result ^= border.HasValue ? border.Value.GetHashCode() : 0;

			return result;
		}

		public static bool operator ==(MultipleBordersData first, MultipleBordersData second) => first.Equals(second);

		public static bool operator !=(MultipleBordersData first, MultipleBordersData second) => !(first == second);

		public bool HasSomeBorder
		{
			get
			{
				if (this.borders == null)
					return false;

				foreach (var border in this.borders)
					if (border.HasValue)
						return true;

				return false;
			}
		}

		public int Length => this.borders?.Length ?? 0;

		/// <summary>
		/// If either value has Length 0, the other is returned as is. Otherwise borders set here
		/// replace the other's at the same index and unset ones leave the other's in place: this
		/// [B1, null] with other [B2, B3] gives [B1, B3].
		/// </summary>
		internal MultipleBordersData Merge(MultipleBordersData other)
		{
			var existingLength = this.Length;

			if (existingLength == 0)
				return other;
			else if (other.Length == 0)
				return this;

			for (var i = 0; i < existingLength; i++)
				if (this.borders[i].HasValue)
					other = other.SetBorder(i, this.borders[i]);

			return other;
		}

		#endregion Equality
	}
}
