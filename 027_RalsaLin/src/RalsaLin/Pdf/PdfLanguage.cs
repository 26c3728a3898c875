/*
 * Wraps an optional PDF string as a language value that compares and hashes by its text, ignoring
 * case with ordinal rules. A missing string reads as the empty literal, so the default value
 * Unknown still yields usable text.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;
using static RalsaLin.Messages;

namespace RalsaLin.Pdf
{
	internal struct PdfLanguage : IEquatable<PdfLanguage>
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfLanguage Unknown = default;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfString? value;

		internal PdfLanguage(PdfString? value)
		{
			this.value = value;
		}

		public PdfLanguage(string? value) : this(PdfString.CreateOrNull(value))
		{
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfString Value => this.value ?? PdfString.EmptyLiteral;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private string TextValue => this.Value.ToString();

		public override string ToString()
		{
			return this.TextValue;
		}

		public bool Equals(PdfLanguage other)
		{
			// Ordinal ignore-case comparison, so "EN-us" and "en-US" are equal.
			return StringComparer.OrdinalIgnoreCase.Equals(this.TextValue, other.TextValue);
		}

		public override bool Equals(object? obj)
		{
			return obj is PdfLanguage language && this.Equals(language);
		}

		public override int GetHashCode()
		{
			// Uses the same comparer and text as Equals, so languages that compare equal also hash
			// alike.
			return StringComparer.OrdinalIgnoreCase.GetHashCode(this.TextValue);
		}

		public static bool operator ==(PdfLanguage first, PdfLanguage second)
		{
			return first.Equals(second);
		}

		public static bool operator !=(PdfLanguage first, PdfLanguage second)
		{
			return !(first == second);
		}
	}
}
