/*
 * Wraps a dictionary that describes an encrypted payload: its Subtype entry holds the
 * cryptographic filter name, and an optional Version entry holds that filter's version as a name.
 * The static constructor registers a factory so this wrapper can be attached to such dictionaries,
 * and Create starts from a new dictionary sized for one entry, with the filter name set.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Security
{
	internal sealed class PdfEncryptedPayload : PdfObject
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo VersionEntryInfo;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfDictionary dictionary;

		internal override PdfBasicCollection Source => dictionary;

		internal override PdfDictionary Dictionary => dictionary;

		static PdfEncryptedPayload()
		{
			VersionEntryInfo = new PdfDictionaryEntryInfo("Version", PdfValueTypes.Name, 0, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
			PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary((PdfDictionary dictionary) => new PdfEncryptedPayload(dictionary)));
		}

		internal static PdfEncryptedPayload Create(string cryptographicFilterName)
		{
			return new PdfEncryptedPayload(PdfDictionary.Create(1)) { CryptographicFilterName = cryptographicFilterName };
		}

		private PdfEncryptedPayload(PdfDictionary dictionary)
		{
			this.dictionary = dictionary;
			this.dictionary.AttachedObject = this;
		}

		public string CryptographicFilterName
		{
			get
			{
				return dictionary[PdfDictionary.SubtypeEntryInfo].ToString();
			}
			set
			{
				// A null or empty name throws instead of writing the entry, so Subtype is always
				// set through this setter.
				dictionary[PdfDictionary.SubtypeEntryInfo] = (!string.IsNullOrEmpty(value)) ? PdfName.Create(value) : throw new ArgumentNullException("value", "Argument cannot be null or empty.");
			}
		}

		public string CryptographicFilterVersion
		{
			get
			{
				return dictionary[VersionEntryInfo]?.ToString();
			}
			set
			{
				dictionary[VersionEntryInfo] = ((value != null) ? PdfName.Create(value) : null);
			}
		}

		public override string ToString()
		{
			string text = CryptographicFilterName;
			string version = CryptographicFilterVersion;
			// The version is appended after one space only when it is present and non-empty; for
			// example, name "A" and version "2" give "A 2", and name "A" without a version gives
			// "A".
			if (!string.IsNullOrEmpty(version))
			{
				text = text + ' ' + version;
			}
			return text;
		}
	}
}
