/*
 * Wraps a PDF encryption dictionary in a typed view. Its properties read and write entries through
 * static entry descriptors, fill in defaults when an entry is absent, and drop entries that equal
 * their default when written. FromDictionary is the entry point: it reuses the object already
 * attached to a dictionary, or creates PdfPasswordEncryption for a Standard filter and the base
 * class otherwise. The Encrypt flags decide which content kinds are encrypted, treating everything
 * as encrypted below V 4 and consulting the named crypt filters in CF from V 4 on. GetPdfVersion
 * derives the lowest PDF version, and for V 5 a developer extension, that the settings need.
 */
using System;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.Objects;
namespace RalsaLin.Pdf.Security
{
	internal class PdfEncryption : PdfObject
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected readonly PdfDictionary dictionary;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo FilterEntryInfo = new PdfDictionaryEntryInfo("Filter", PdfValueTypes.Name, 64, PdfVersion.PDF_1_0, PdfValueOptions.Required, null);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo SubFilterEntryInfo = new PdfDictionaryEntryInfo("SubFilter", PdfValueTypes.Name, 64, PdfVersion.PDF_1_3, PdfValueOptions.Optional, null);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo VEntryInfo = new PdfDictionaryEntryInfo("V", PdfValueTypes.Number, 64, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo LengthEntryInfo = new PdfDictionaryEntryInfo("Length", PdfValueTypes.Number, 64, PdfVersion.PDF_1_4, PdfValueOptions.Optional, null);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo CFEntryInfo = new PdfDictionaryEntryInfo("CF", PdfValueTypes.Dictionary, 64, PdfVersion.PDF_1_5, PdfValueOptions.Optional, null);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo StmFEntryInfo = new PdfDictionaryEntryInfo("StmF", PdfValueTypes.Name, 64, PdfVersion.PDF_1_5, PdfValueOptions.Optional, null);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo StrFEntryInfo = new PdfDictionaryEntryInfo("StrF", PdfValueTypes.Name, 65, PdfVersion.PDF_1_5, PdfValueOptions.Optional, null);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo EFFEntryInfo = new PdfDictionaryEntryInfo("EFF", PdfValueTypes.Name, 65, PdfVersion.PDF_1_6, PdfValueOptions.Optional, null);
		/// <summary>
		/// Name meaning no crypt filter: StmF and StrF read it when their entry is absent, their
		/// setters never store it, and GetCryptFilter maps it to null.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfName IdentityName = PdfName.Intern("Identity");
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected static readonly PdfName StandardName = PdfName.Intern("Standard");
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfName Filter
		{
			get
			{
				return (PdfName)dictionary[FilterEntryInfo];
			}
			set
			{
				dictionary[FilterEntryInfo] = value;
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfName SubFilter
		{
			get
			{
				return (PdfName)dictionary[SubFilterEntryInfo];
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double V
		{
			get
			{
				// A missing V reads as 0, and setting 0 removes the entry, so absent and zero are
				// treated alike.
				PdfNumber value = (PdfNumber)dictionary[VEntryInfo];
				return (value != null) ? value.Value : 0.0;
			}
			set
			{
				dictionary[VEntryInfo] = (value == 0.0) ? null : PdfNumber.Create(value);
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected int Length
		{
			get
			{
				// When GetValue yields no integer, the key length defaults to 40.
				PdfInteger value = PdfValueExtensions.GetValue<PdfInteger>(dictionary, LengthEntryInfo);
				return (value != null) ? value.Value : 40;
			}
			set
			{
				dictionary[LengthEntryInfo] = PdfInteger.Create(value);
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfDictionary CF
		{
			get
			{
				return (PdfDictionary)dictionary[CFEntryInfo];
			}
			set
			{
				dictionary[CFEntryInfo] = value;
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfName StmF
		{
			get
			{
				// A missing StmF reads as Identity, and setting Identity removes the entry, so the
				// default is never written out explicitly.
				return (PdfName)dictionary[StmFEntryInfo] ?? IdentityName;
			}
			set
			{
				dictionary[StmFEntryInfo] = IdentityName.Equals(value) ? null : value;
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfName StrF
		{
			get
			{
				return (PdfName)dictionary[StrFEntryInfo] ?? IdentityName;
			}
			set
			{
				dictionary[StrFEntryInfo] = IdentityName.Equals(value) ? null : value;
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfName EFF
		{
			get
			{
				// EFF falls back to the current StmF, and the setter drops EFF when it equals
				// StmF. For example, if EFF is set to X while StmF is X, the entry is removed; a
				// later change of StmF to Y then makes EFF read Y.
				return (PdfName)dictionary[EFFEntryInfo] ?? StmF;
			}
			set
			{
				dictionary[EFFEntryInfo] = StmF.Equals(value) ? null : value;
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfCryptFilterName StreamFilterName
		{
			get
			{
				// An unrecognised name yields the enum's default value through GetValueOrDefault.
				return PdfEnum.GetEnum<PdfCryptFilterName>(StmF).GetValueOrDefault();
			}
			set
			{
				StmF = PdfEnum.GetName(value);
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfCryptFilterName StringFilterName
		{
			get
			{
				return PdfEnum.GetEnum<PdfCryptFilterName>(StrF).GetValueOrDefault();
			}
			set
			{
				StrF = PdfEnum.GetName(value);
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfCryptFilterName EmbeddedFileFilterName
		{
			get
			{
				return PdfEnum.GetEnum<PdfCryptFilterName>(EFF).GetValueOrDefault();
			}
			set
			{
				EFF = PdfEnum.GetName(value);
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool EncryptStreams
		{
			get
			{
				// Below V 4 the filter names are not consulted and streams are always encrypted;
				// from V 4 on, only an Identity stream filter turns stream encryption off.
				if (V < 4.0)
				{
					return true;
				}
				return !(StreamFilterName == PdfCryptFilterName.Identity);
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool EncryptStrings
		{
			get
			{
				if (V < 4.0)
				{
					return true;
				}
				return !(StringFilterName == PdfCryptFilterName.Identity);
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool EncryptEmbeddedFiles
		{
			get
			{
				if (V < 4.0)
				{
					return true;
				}
				return !(EmbeddedFileFilterName == PdfCryptFilterName.Identity);
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual bool EncryptMetadataStreams
		{
			get
			{
				if (EncryptStreams)
				{
					if (!(V < 4.0))
					{
						// Metadata is encrypted only if streams are. From V 4 on, the
						// EncryptMetadata flag of the StmF crypt filter decides, and a null filter
						// yields true.
						return GetCryptFilter(StmF)?.EncryptMetadata ?? true;
					}
					return true;
				}
				return false;
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool IsSealed
		{
			get
			{
				return dictionary.IsReadOnly;
			}
		}
		internal sealed override PdfBasicCollection Source => dictionary;
		internal sealed override PdfDictionary Dictionary => dictionary;
		/// <summary>
		/// Attaching here is what lets FromDictionary find this instance again for the same
		/// dictionary.
		/// </summary>
		internal PdfEncryption(PdfDictionary dictionary)
		{
			this.dictionary = dictionary;
			this.dictionary.AttachedObject = this;
		}
		internal static PdfEncryption FromDictionary(PdfDictionary dictionary)
		{
			// Only an unattached dictionary gets a new wrapper. A Standard filter gives
			// PdfPasswordEncryption; any other filter gives the base class, whose
			// CreateSecurityHandler throws NotSupportedException.
			if (dictionary.AttachedObject == null)
			{
				if (!dictionary[FilterEntryInfo].Equals(StandardName))
				{
					return new PdfEncryption(dictionary);
				}
				return new PdfPasswordEncryption(dictionary);
			}
			return (PdfEncryption)dictionary.AttachedObject;
		}
		internal PdfCryptFilter GetCryptFilter(PdfName key)
		{
			// Identity means no filter and returns null. Any other key must exist in CF and
			// resolve, through its container's Direct value, to a dictionary; otherwise
			// InvalidOperationException is thrown. The result is the PdfCryptFilter attached to
			// that dictionary, obtained through GetOrCreateAttachedObject.
			if (IdentityName.Equals(key))
			{
				return null;
			}
			PdfDictionary cryptFilters = CF;
			PdfBasicObject value;
			if (cryptFilters == null || !cryptFilters.TryGetValue(key, out value))
			{
				throw new InvalidOperationException("Encryption information specified in the PDF file is not according to PDF standard.");
			}
			return ((value as PdfBasicContainer)?.Direct as PdfDictionary)?.GetOrCreateAttachedObject<PdfCryptFilter>() ?? throw new InvalidOperationException("Encryption information specified in the PDF file is not according to PDF standard.");
		}
		internal void SetCryptFilter(PdfName key, PdfCryptFilter value)
		{
			// Replaces the whole CF dictionary with a single entry, so any filters defined earlier
			// are discarded.
			PdfDictionary cryptFilters = PdfDictionary.Create(1);
			cryptFilters.Add(key, value.Dictionary);
			CF = cryptFilters;
		}
		private protected void VerifyCanChange()
		{
			// Throws once the dictionary is read-only, the same state that IsSealed reports.
			if (dictionary.IsReadOnly)
			{
				throw new InvalidOperationException("Current encryption information is used to read or write an encrypted PDF file and cannot be changed. Set new encryption information instead.");
			}
		}
		internal virtual PdfSecurityHandler CreateSecurityHandler(PdfString documentId, PdfVersion? version)
		{
			// Base implementation for filters other than Standard: no handler is available, so it
			// throws with the filter name.
			throw new NotSupportedException(Messages.EncryptionFilterNotSupported(Filter));
		}
		internal PdfVersion GetPdfVersion(out PdfName developerExtensionsKey, out int extensionLevel)
		{
			developerExtensionsKey = null;
			extensionLevel = 0;
			// Starts at 1.1 and only passes the result through ToHigher. For example, V 4 with
			// StmF differing from EFF, or with any AESV2 filter in CF, yields 1.6; V 5 yields 1.7
			// with extension level 8 under the ADBE name.
			PdfVersion result = PdfVersion.PDF_1_1;
			if (SubFilter != null)
			{
				result = PdfVersionHelper.ToHigher(result, PdfVersion.PDF_1_3);
			}
			double v = V;
			if (v == 2.0 || v == 3.0)
			{
				result = PdfVersionHelper.ToHigher(result, PdfVersion.PDF_1_4);
			}
			else if (v == 4.0)
			{
				result = PdfVersionHelper.ToHigher(result, PdfVersion.PDF_1_5);
				if (!StmF.Equals(EFF))
				{
					result = PdfVersionHelper.ToHigher(result, PdfVersion.PDF_1_6);
				}
				foreach (PdfName key in CF.Keys)
				{
					// Stops at the first AESV2 filter, since 1.6 is the highest version this
					// branch raises to.
					if (GetCryptFilter(key).CFM == PdfCryptFilterMethod.AESV2)
					{
						result = PdfVersionHelper.ToHigher(result, PdfVersion.PDF_1_6);
						break;
					}
				}
			}
			else if (v == 5.0)
			{
				result = PdfVersionHelper.ToHigher(result, PdfVersion.PDF_1_7);
				developerExtensionsKey = PdfDeveloperExtensions.ADBEName;
				extensionLevel = 8;
			}
			return result;
		}
	}
}
