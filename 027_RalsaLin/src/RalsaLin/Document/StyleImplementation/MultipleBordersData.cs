/*
 * Holds one optional SingleBorder per index as an immutable value. The Set methods and
 * SetNullBordersToNone copy the array and change only the copy, so an instance is never changed
 * after it is handed out. Merge layers one set over another by index. A default instance has a
 * null array, which Length, HasSomeBorder, Equals and GetHashCode treat as empty.
 */
namespace RalsaLin.Document.StyleImplementation {
	using System;
	using System.Collections.Generic;

	internal struct MultipleBordersData : IEquatable<MultipleBordersData> {
		/// <summary>
		/// A null entry means the border at that index is not set, which is not the same as holding
		/// SingleBorder.None.
		/// </summary>
		readonly SingleBorder?[] borders;

		public MultipleBordersData(int length) {
			this.borders = new SingleBorder?[length];
		}

		public MultipleBordersData(int length, SingleBorder? border) 
			: this(length) {
			for (var i = 0; i < length; i++) 
				this.borders[i] = border;
		}

		/// <summary>
		/// Copies the source array before writing, so the source keeps its entries. Every listed
		/// index gets the same border, and a repeated index just writes it again.
		/// </summary>
		MultipleBordersData(MultipleBordersData source, IEnumerable<int> indices, SingleBorder? border)
		{
			this.borders = new SingleBorder?[source.borders.Length];
			source.borders.CopyTo(this.borders, 0);
			foreach (var index in indices) 
				this.borders[index] = border;
		}

		MultipleBordersData(MultipleBordersData source, int index, SingleBorder? border) {
			this.borders = new SingleBorder?[source.borders.Length];
			source.borders.CopyTo(this.borders, 0);
			this.borders[index] = border;
		}

		MultipleBordersData(MultipleBordersData source) {
			this.borders = new SingleBorder?[source.borders.Length];
			source.borders.CopyTo(this.borders, 0);
		}

		public MultipleBordersData SetBorders(IEnumerable<int> indices, SingleBorder? border)
		{
			return new MultipleBordersData(this, indices, border);
		}

		public MultipleBordersData SetBorder(int index, SingleBorder? border) {
			return new MultipleBordersData(this, index, border);
		}

		/// <summary>
		/// Turns unset entries into SingleBorder.None and keeps set ones, so [null, A] becomes
		/// [None, A].
		/// </summary>
		public MultipleBordersData SetNullBordersToNone() {
			var newBorders = new MultipleBordersData(this.borders.Length);
			this.borders.CopyTo(newBorders.borders, 0);
			for (var i = 0; i < this.borders.Length; i++) {
				if (this.borders[i] == null)
					newBorders.borders[i] = SingleBorder.None;
			}
			return newBorders;
		}

		public SingleBorder? this[int index] {
			get { return borders[index]; }
		}

		public bool Equals(MultipleBordersData other) {
			if (borders == null) {
				return other.borders == null;
			} else if (other.borders == null) {
				return false;
			}
			if (borders.Length != other.borders.Length)
				return false;
			for (var i = 0; i < borders.Length; i++) {
				var a = borders[i];
				var b = other.borders[i];
				// Two entries match when both are null or both hold equal borders.
				if ((a == null) != (b == null) || (a != null && a.GetValueOrDefault() != b.GetValueOrDefault()))
					return false;
			}
			return true;
		}

		public override bool Equals(object obj) {
			return obj is MultipleBordersData ? Equals((MultipleBordersData)obj) : false;
		}

		public override int GetHashCode() {
			if (borders == null)
				return 0;
			var result = 0;
			// XOR makes the hash independent of entry order, and equal arrays give equal hashes,
			// as Equals needs.
			foreach (var border in borders) {
				result = result ^ (border != null ? border.Value.GetHashCode() : 0);
			}
			return result;
		}

		public static bool operator ==(MultipleBordersData first, MultipleBordersData second) {
			return first.Equals(second);
		}

		public static bool operator !=(MultipleBordersData first, MultipleBordersData second) {
			return !(first == second);
		}

		/// <summary>
		/// An entry holding SingleBorder.None counts as a border here, because only null entries
		/// are skipped.
		/// </summary>
		public bool HasSomeBorder {
			get {
				if (borders != null)
					foreach (var border in borders) {
						if (border != null)
							return true;
					}
				return false;
			}
		}

		public int Length {
			get { return borders != null ? borders.Length : 0; }
		}

		/// <summary>
		/// Entries are matched by index. Entries set here win over other's, and null entries fall
		/// back to other's, so this = [A, null] and other = [null, B] give [A, B]. Each SetBorder
		/// copies, so neither input changes, and when one side is empty the other is returned as
		/// is.
		/// </summary>
		internal MultipleBordersData Merge(MultipleBordersData other) {
			var totalBordersCount = this.Length;
			if (totalBordersCount == 0)
				return other;
			if (other.Length == 0)
				return this;
			for (var i = 0; i < totalBordersCount; i++) {
				if (this.borders[i] != null)
					other = other.SetBorder(i, this.borders[i]);
			}
			return other;
		}
	}
}
