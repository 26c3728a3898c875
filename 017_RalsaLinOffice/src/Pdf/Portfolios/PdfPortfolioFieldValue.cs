/*
 * Holds one portfolio field value as a PDF data object plus an optional text prefix, and converts
 * it between .NET values and its stored PDF form. The public constructors turn text, dates and
 * numbers into PDF objects. Data and ToString turn them back, and ToString puts the prefix in
 * front. FromBasicObject and ToBasicObject map between this struct and the stored form, which is
 * either the bare data object or a dictionary with D and P entries.
 */
using System;
using System.Diagnostics;

using RalsaLin.Office.Pdf.Objects;
#pragma warning disable CS1591

namespace RalsaLin.Office.Pdf.Portfolios
{
    /// <summary>Value of a portfolio field.</summary>
    internal readonly struct PdfPortfolioFieldValue : IEquatable<PdfPortfolioFieldValue>, IFormattable
    {
        #region Types

        #region Fields

        /// <summary>
        /// Null in a default instance and wherever the internal constructor receives null; Data
        /// then gives null and ToString an empty string.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfBasicObject data;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfString prefix;

        #endregion

        #endregion

        #region Interface

        #region Construction

        /// <summary>Creates a portfolio field value with raw text data and optional prefix.</summary>
        /// <param name="data">Data text.</param>
        /// <param name="prefix">Text prefix.</param>
        public PdfPortfolioFieldValue(string data, string prefix = null)
        {
            // Null text is rejected, but a null prefix is allowed and stays null through
            // CreateOrNull.
            if (data == null) throw new ArgumentNullException(nameof(data));
            this.data = PdfString.Create(data);
            this.prefix = PdfString.CreateOrNull(prefix);
        }
        /// <summary>Creates a portfolio field value with date data and optional prefix.</summary>
        /// <param name="data">Data date.</param>
        /// <param name="prefix">Text prefix.</param>
        public PdfPortfolioFieldValue(DateTimeOffset data, string prefix = null)
        {
            // The date is stored as a PDF string, which Data recognises through TryToDate and
            // returns as a date again.
            this.data = data.ToPdfString();
            this.prefix = PdfString.CreateOrNull(prefix);
        }
        /// <summary>Creates a portfolio field value with numeric data and optional prefix.</summary>
        /// <param name="data">Data number.</param>
        /// <param name="prefix">Text prefix.</param>
        public PdfPortfolioFieldValue(double data, string prefix = null)
        {
            this.data = PdfNumber.Create(data);
            this.prefix = PdfString.CreateOrNull(prefix);
        }
        /// <summary>Creates a portfolio field value with a prefix and data with <paramref name="data"/> as data object.</summary>
        /// <param name="data">Value data object. Usually a <see cref="PdfNumber"/>, <see cref="PdfString"/>, <see cref="PdfName"/> or a <see cref="PdfBoolean"/>.</param>
        /// <param name="prefix">Optional text prefix.</param>
        internal PdfPortfolioFieldValue(PdfBasicObject data, PdfString prefix)
        {
            this.data = data;
            this.prefix = prefix;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Numbers give their Value, strings that parse as a date give the date, other strings give
        /// their text, and other object types give their ToString. A text value that happens to
        /// parse as a date therefore comes back as a date, not as text.
        /// </summary>
        public object Data => data == null ? null : data.ObjectType switch
        {
            PdfBasicObjectType.Number => ((PdfNumber)data).Value,
            PdfBasicObjectType.String => PdfStringHelper.TryToDate((PdfString)data, out var date) ? (object)date : ((PdfString)data).ToString(),
            _ => data.ToString(),
        };

        public string Prefix => prefix?.ToString();

        #endregion

        #region Methods

        #region Compare

        /// <summary>
        /// Compares the underlying PDF objects and the prefixes, with two nulls counting as equal;
        /// == and the dictionary's value matching rely on this.
        /// </summary>
        public bool Equals(PdfPortfolioFieldValue other) => (data?.Equals(other.data) ?? other.data == null)
                && (prefix?.Equals(other.prefix) ?? other.prefix == null);
        public override bool Equals(object obj) => obj is PdfPortfolioFieldValue other && Equals(other);
        public override int GetHashCode() => HashCode.Combine(data?.GetHashCode() ?? 0, prefix?.GetHashCode() ?? 0);
        #endregion

        #region Conversion

        /// <summary>
        /// Only numbers and dates use format and formatProvider. Example: new
        /// PdfPortfolioFieldValue(42, "$").ToString() gives "$42", and a default instance gives an
        /// empty string.
        /// </summary>
        public string ToString(string format, IFormatProvider formatProvider)
        {
            string result = Data switch
            {
                double d => d.ToString(format, formatProvider),
                string s => s,
                DateTimeOffset dt => dt.ToString(format, formatProvider),
                null => string.Empty,
                _ => Data.ToString(),
            };

            string pr = Prefix;
            if (pr != null) result = pr + result;

            return result;
        }
        public override string ToString() => ToString(null, null);

        #endregion

        #endregion

        #endregion

        #region Implementation

        #region Type

        /// <summary>
        /// D entry of the dictionary form, which carries the data as a number or a string; P below
        /// carries the prefix.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DEntryInfo = new PdfDictionaryEntryInfo("D", PdfValueTypes.Number | PdfValueTypes.String, 115, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PEntryInfo = new PdfDictionaryEntryInfo("P", PdfValueTypes.String, 115, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        #endregion

        #region Static

        #region Helpers

        /// <summary>
        /// A dictionary supplies its D and P entries; any other object becomes the data with no
        /// prefix. obj must not be null, because Direct is read first.
        /// </summary>
        internal static PdfPortfolioFieldValue FromBasicObject(PdfBasicObject obj)
        {
            obj = obj.Direct;

            if (obj.ObjectType == PdfBasicObjectType.Dictionary)
            {
                var dictionary = (PdfDictionary)obj;
                return new PdfPortfolioFieldValue(dictionary[DEntryInfo], (PdfString)dictionary[PEntryInfo]);
            }
            else
            {
                return new PdfPortfolioFieldValue(obj, null);
            }
        }
        /// <summary>
        /// A prefix can only be kept in the dictionary form. Example: the number 5 with no prefix
        /// is written as that number, while 5 with prefix "#" becomes a dictionary with D 5 and P
        /// "#".
        /// </summary>
        internal PdfBasicObject ToBasicObject()
        {
            if (prefix != null || data == null)
            {
                var result = PdfDictionary.Create(2);

                result[DEntryInfo] = data;
                result[PEntryInfo] = prefix;

                return result;
            }
            else
            {
                return data.IndirectOrSelf;
            }
        }

        #endregion

        #region Operators

        public static bool operator ==(PdfPortfolioFieldValue first, PdfPortfolioFieldValue second)
            => first.Equals(second);
        public static bool operator !=(PdfPortfolioFieldValue first, PdfPortfolioFieldValue second)
            => !(first == second);

        #endregion

        #endregion

        #endregion
    }
}
