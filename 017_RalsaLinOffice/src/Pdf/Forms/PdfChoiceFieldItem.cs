/*
 * Holds one choice-field item as an immutable pair of display text and an optional export value,
 * with value equality over both strings, so an item read back from the field compares equal to one
 * built from the same text.
 */
using System;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Forms
{
    internal struct PdfChoiceFieldItem : IEquatable<PdfChoiceFieldItem>
    {
        /// <summary>
        /// Default instance, with both strings null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfChoiceFieldItem None;

        public string Value { get; }

        public string ExportValue { get; }

        internal PdfChoiceFieldItem(string value) : this(value, (string)null) { }

        internal PdfChoiceFieldItem(string value, string exportValue)
        {
            Value = value;
            ExportValue = exportValue;
        }

        public override string ToString()
        {
            // Example: Value "Red" with ExportValue "r" gives "Red : r"; with a null or empty
            // export value it gives just "Red".
            return string.IsNullOrEmpty(ExportValue) ? Value : Value + " : " + ExportValue;
        }

        public bool Equals(PdfChoiceFieldItem other)
        {
            // Ordinal, case-sensitive comparison on both parts; a null export value equals only
            // another null.
            return string.Equals(Value, other.Value) && string.Equals(ExportValue, other.ExportValue);
        }

        public override bool Equals(object obj)
        {
            return obj is PdfChoiceFieldItem item ? Equals(item) : false;
        }

        public override int GetHashCode()
        {
            return HashCode.Combine(Value.GetHashCode(), ExportValue?.GetHashCode() ?? 0);
        }

        public static bool operator ==(PdfChoiceFieldItem first, PdfChoiceFieldItem second)
        {
            return first.Equals(second);
        }

        public static bool operator !=(PdfChoiceFieldItem first, PdfChoiceFieldItem second)
        {
            return !(first == second);
        }
    }
}
