using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
    /// <summary>
    /// Language identifier of a <see cref="Pdf.PdfDocument"/>.
    /// </summary>
    /// <remarks>See section 14.2 of PDF 32000-1:2008 specification.</remarks>
    /// <seealso cref="Pdf.PdfDocument.Language"/>
    /// <seealso cref="PdfCatalog.Language"/>
    /// <seealso cref="PdfPage.Language"/>
    /// <seealso cref="PdfForm.Language"/>
    /// <seealso cref="PdfStructTreeRoot.Language"/>
    readonly struct PdfLanguage : IEquatable<PdfLanguage>
    {
        /// <summary>
        /// Represents an <b>unknown</b> language identifier.
        /// A read-only field.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfLanguage Unknown;

        /// <summary>
        /// Null stands for an unknown language; it reads back as an empty literal string, so the
        /// default value and a language built from null or empty text compare equal.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly PdfString? value;

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfLanguage"/> structure to the specified <paramref name="value"/>.
        /// </summary>
        /// <param name="value">Raw PDF string containing the new language identifier.</param>
        internal PdfLanguage(PdfString? value) => this.value = value;

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfLanguage"/> structure to the specified <paramref name="value"/>.
        /// </summary>
        /// <param name="value">The text that represents the new language identifier.</param>
        /// <remarks>
        /// <para>A language identifier conforming to RFC 3066 (for example “en-US” for US English) is encoded as PDF text string; therefore it is acceptable to pass an ASCII string value.</para>
        /// <note type="caution">Use <see cref="Unknown"/> value to represent an <b>unknown</b> language identifier, otherwise <see cref="InvalidSyntaxException"/> will be thrown.</note>
        /// </remarks>
        /// <exception cref="InvalidSyntaxException"><paramref name="value"/> is not empty and cannot be encoded in PDF literal or hexadecimal string.</exception>
        /// <seealso cref="ToString"/>
        public PdfLanguage(string? value) : this(PdfString.CreateOrNull(value)) { }

        /// <summary>
        /// Gets the raw PDF string containing language identifier.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfString Value => value ?? PdfString.EmptyLiteral;

        /// <summary>
        /// Equality and hashing both go through this text, so two raw strings that decode to the
        /// same identifier are treated as the same language regardless of their PDF encoding.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string TextValue => Value.ToString();

        /// <inheritdoc/>
        public override string ToString() => TextValue;

        #region IEquatable<PdfLanguage> Members

        /// <summary>Determines whether the specified <see cref="PdfLanguage"/> is equal to the current <see cref="PdfLanguage"/>.</summary>
        /// <param name="other">The other object.</param>
        /// <returns><c>true</c> if the specified object is equal to this instance; otherwise, <c>false</c>.</returns>
        public bool Equals(PdfLanguage other) => string.Equals(this.TextValue, other.TextValue, StringComparison.OrdinalIgnoreCase);

        #endregion

        #region Object Members

        /// <inheritdoc/>
        public override bool Equals(object obj) => obj is PdfLanguage && this.Equals((PdfLanguage)obj);

        /// <inheritdoc/>
        public override int GetHashCode() => StringComparer.OrdinalIgnoreCase.GetHashCode(this.TextValue);

        #endregion

        /// <summary>
        /// Determines whether two specified instances of <see cref="PdfLanguage"/> are equal.
        /// </summary>
        /// <param name="first">The first object to compare.</param>
        /// <param name="second">The second object to compare.</param>
        /// <returns><c>true</c> if the specified objects are equal; otherwise, <c>false</c>.</returns>
        public static bool operator ==(PdfLanguage first, PdfLanguage second) => first.Equals(second);

        /// <summary>
        /// Determines whether two specified instances of <see cref="PdfLanguage"/> are unequal.
        /// </summary>
        /// <param name="first">The first object to compare.</param>
        /// <param name="second">The second object to compare.</param>
        /// <returns><c>true</c> if the specified objects are unequal; otherwise, <c>false</c>.</returns>
        public static bool operator !=(PdfLanguage first, PdfLanguage second) => !(first == second);
    }
}
