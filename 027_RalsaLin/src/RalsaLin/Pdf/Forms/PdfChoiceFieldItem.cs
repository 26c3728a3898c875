/*
 * Holds one option of a choice field: the displayed Value and an optional ExportValue. Equality,
 * the hash code and the == operators compare both strings ordinally, so two items with the same
 * text but different export values are unequal. ToString shows "Value : ExportValue" only when the
 * export value is non-empty.
 */
using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms {
	internal struct PdfChoiceFieldItem : System.IEquatable<PdfChoiceFieldItem> {

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfChoiceFieldItem None = default;

		public string Value { get; }

		/// <summary>
		/// Null when the option has no separate export value, in which case PdfChoiceField uses
		/// Value as the export value.
		/// </summary>
		public string? ExportValue { get; }

		internal PdfChoiceFieldItem(string value) : this(value, null) { }
		internal PdfChoiceFieldItem(string value, string? exportValue) {
			this.Value = value;
			this.ExportValue = exportValue;
		}

		public override string ToString() {
			return string.IsNullOrEmpty(this.ExportValue) ? this.Value : $"{this.Value} : {this.ExportValue}";
		}

		public bool Equals(PdfChoiceFieldItem other) {
			return string.Equals(this.Value, other.Value) && string.Equals(this.ExportValue, other.ExportValue);
		}

		public override bool Equals(object obj) {
			return obj is PdfChoiceFieldItem other && this.Equals(other);
		}
		
		public override int GetHashCode() {
			return System.HashCode.Combine(this.Value.GetHashCode(), this.ExportValue?.GetHashCode() ?? 0);
		}
		#region OPERATORS
		public static bool operator ==(PdfChoiceFieldItem first, PdfChoiceFieldItem second) {
			return first.Equals(second);
		}
		public static bool operator !=(PdfChoiceFieldItem first, PdfChoiceFieldItem second) {
			return !(first == second);
		}
		#endregion
	}
}
