/*
 * Represents a PDF boolean with two shared instances, which the Create methods return instead of
 * building new objects. Equality compares the wrapped bool, and the hash maps true to 1 and false
 * to 0.
 */
using System.Diagnostics;

namespace RalsaLin.Pdf.Objects
{
	internal sealed class PdfBoolean : PdfBasicValue
	{
		#region Common Constants

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfBoolean falseValue = new(false);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfBoolean trueValue = new(true);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public static PdfBoolean False => falseValue;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public static PdfBoolean True => trueValue;

		#endregion

		#region Values

		public bool Value { get; }

		#endregion

		public override PdfBasicObjectType ObjectType => PdfBasicObjectType.Boolean;

		#region Creation & Initialization

		private PdfBoolean(bool value) => Value = value;

		internal static PdfBoolean Create(bool value) => value ? True : False;
		/// <summary>
		/// A null input gives a C# null reference, not the shared PDF null object.
		/// </summary>
		internal static PdfBoolean Create(bool? value) => value is bool v ? Create(v) : null;
		/// <summary>
		/// False maps to a null reference here, so CreateTrueOrNull(false) returns null while
		/// Create(false) returns False.
		/// </summary>
		internal static PdfBoolean CreateTrueOrNull(bool value) => value ? True : null;

		#endregion

		#region Equality & ToString

		public override bool Equals(object obj) => obj is PdfBoolean other && Equals(other);
		private bool Equals(PdfBoolean other) => other is not null && Value == other.Value;
		public override int GetHashCode() => Value ? 1 : 0;
		public override string ToString() => Value ? "true" : "false";

		#endregion
	}
}
