/*
 * Holds the value shown in one portfolio column: a string, date or number, plus an optional text
 * prefix. A value with no prefix is stored as the bare PDF object, while a prefixed value or one
 * without data is stored as a dictionary with D for the data and P for the prefix. FromBasicObject
 * reads both forms back. Data converts the stored object to a .NET value, and ToString formats
 * that value with the prefix placed in front.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Portfolios
{
	#region struct content

	internal readonly struct PdfPortfolioFieldValue : IEquatable<PdfPortfolioFieldValue>, IFormattable
	{
		#region data
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo DEntryInfo = new PdfDictionaryEntryInfo("D", PdfValueTypes.Number | PdfValueTypes.String, 115, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo PEntryInfo = new PdfDictionaryEntryInfo("P", PdfValueTypes.String, 115, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private readonly PdfBasicObject data;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private readonly PdfString? prefix;
		#endregion
		#region object properties & methods
		public PdfPortfolioFieldValue(string data, string? prefix = null)
		{
			// Null string data throws. Only the internal constructor and
			// default(PdfPortfolioFieldValue) can produce a value without data.
			this.data = PdfString.Create(data ?? throw new ArgumentNullException(nameof(data)));
			this.prefix = PdfString.CreateOrNull(prefix);
		}

		public PdfPortfolioFieldValue(DateTimeOffset data, string? prefix = null)
		{
			this.data = PdfStringHelper.ToPdfString(data);
			this.prefix = PdfString.CreateOrNull(prefix);
		}

		public PdfPortfolioFieldValue(double data, string? prefix = null)
		{
			this.data = PdfNumber.Create(data);
			this.prefix = PdfString.CreateOrNull(prefix);
		}

		internal PdfPortfolioFieldValue(PdfBasicObject? data, PdfString? prefix)
		{
			this.data = data;
			this.prefix = prefix;
		}

		public object? Data
		{
			get
			{
				if (this.data is null)
				{
					return null;
				}

				switch (this.data.ObjectType)
				{
					case PdfBasicObjectType.Number:
						return ((PdfNumber)this.data).Value;
					case PdfBasicObjectType.String:
						var pdfstr = (PdfString)this.data;
						// PDF strings also carry dates, so a string that parses as a date is
						// returned as DateTimeOffset and any other string as plain text.
						return PdfStringHelper.TryToDate(pdfstr, out var datetimeoffset) ? datetimeoffset : pdfstr.ToString();
					default:
						// Other object types fall back to their own text form.
						return this.data.ToString();
				}
			}
		}

		public string? Prefix => this.prefix?.ToString();

		/// <summary>
		/// Data is compared with the null-safe static object.Equals, and prefixes match when both
		/// are null or the first equals the second.
		/// </summary>
		public bool Equals(PdfPortfolioFieldValue other) => Equals(this.data, other.data)
				&& (this.prefix is not null ? this.prefix.Equals(other.prefix!) : other.prefix is null);

		public override bool Equals(object? obj)
		{
			return obj is PdfPortfolioFieldValue pdfPortfolioFieldValue ? this.Equals(pdfPortfolioFieldValue) : false;
		}

		/// <summary>
		/// A null data or prefix contributes 0 to the combined hash.
		/// </summary>
		public override int GetHashCode() => HashCode.Combine(this.data?.GetHashCode() ?? 0, this.prefix?.GetHashCode() ?? 0);

		public string ToString(string? format, IFormatProvider? formatProvider)
		{
			string result;
			// The format and provider apply only to double and DateTimeOffset data. Text is used
			// as it is, and missing data becomes an empty string before the prefix is added.
			switch (this.Data)
			{
				case double d:
					result = d.ToString(format, formatProvider);
					break;
				case string s:
					result = s;
					break;
				case DateTimeOffset datetimeoffset:
					result = datetimeoffset.ToString(format, formatProvider);
					break;
				case null:
					result = string.Empty;
					break;
				default:
					result = this.Data.ToString()!;
					break;
			}

			var prefix = this.Prefix;
			if (prefix != null)
			{
				// For example, the prefix "Ref " with missing data gives "Ref ".
				result = prefix + result;
			}

			return result;
		}

		public override string ToString() => this.ToString(null, null);
		#endregion
		#region interoperability
		internal static PdfPortfolioFieldValue FromBasicObject(PdfBasicObject obj)
		{
			obj = obj.Direct;
			// A dictionary carries D and P; any other object is bare data with no prefix, which is
			// the form ToBasicObject writes when there is no prefix.
			if (obj.ObjectType == PdfBasicObjectType.Dictionary)
			{
				var dict = (PdfDictionary)obj;
				return new PdfPortfolioFieldValue(dict[DEntryInfo], (PdfString?)dict[PEntryInfo]);
			}

			return new PdfPortfolioFieldValue(obj, null);
		}

		internal PdfBasicObject? ToBasicObject()
		{
			// Missing data also takes the dictionary form, so the method never has to dereference
			// a null data object below.
			if (this.prefix != null || this.data is null)
			{
				var dict = PdfDictionary.Create(2);
				dict[DEntryInfo] = this.data;
				dict[PEntryInfo] = this.prefix;
				return dict;
			}

			return this.data.IndirectOrSelf;
		}
		#endregion
		#region operators
		public static bool operator ==(PdfPortfolioFieldValue first, PdfPortfolioFieldValue second) => first.Equals(second);

		public static bool operator !=(PdfPortfolioFieldValue first, PdfPortfolioFieldValue second) => !(first == second);
		#endregion
	}

	#endregion
}
