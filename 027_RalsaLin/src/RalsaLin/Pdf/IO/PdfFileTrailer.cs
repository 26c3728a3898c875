using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;

namespace RalsaLin.Pdf.IO
{
	// defines a PDF file trailer
	internal sealed class PdfFileTrailer : PdfFileObject, IPdfFileTrailer
	{
		/// <summary>
		/// the entry info objects hold the type, version and direct or indirect rules checked when
		/// each trailer key is read.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo SizeEntryInfo = new PdfDictionaryEntryInfo("Size", PdfValueTypes.Number, PdfFileSpecification.ISO_32000_2008, PdfVersion.PDF_1_0, PdfValueOptions.Required | PdfValueOptions.Direct);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo PrevEntryInfo = new PdfDictionaryEntryInfo("Prev", PdfValueTypes.Number, PdfFileSpecification.ISO_32000_2008, PdfVersion.PDF_1_0, PdfValueOptions.Direct);
		/// <summary>
		/// when the file is encrypted the identifier is required and must be direct, a stricter
		/// rule than the plain identifier entry below.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo IDEncryptEntryInfo = new PdfDictionaryEntryInfo("ID", PdfValueTypes.Array, PdfFileSpecification.ISO_32000_2008, PdfVersion.PDF_1_1, PdfValueOptions.Required | PdfValueOptions.Direct);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo XRefStmEntryInfo = new PdfDictionaryEntryInfo("XRefStm", PdfValueTypes.Number, PdfFileSpecification.ISO_32000_2008_HybridReference, PdfVersion.PDF_1_5, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo RootEntryInfo = new PdfDictionaryEntryInfo("Root", PdfValueTypes.Dictionary, PdfFileSpecification.ISO_32000_2008, PdfVersion.PDF_1_0, PdfValueOptions.Required | PdfValueOptions.Indirect);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo EncryptEntryInfo = new PdfDictionaryEntryInfo("Encrypt", PdfValueTypes.Dictionary, PdfFileSpecification.ISO_32000_2008, PdfVersion.PDF_1_1, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo InfoEntryInfo = new PdfDictionaryEntryInfo("Info", PdfValueTypes.Dictionary, PdfFileSpecification.ISO_32000_2008, PdfVersion.PDF_1_0, PdfValueOptions.Indirect);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo IDEntryInfo = new PdfDictionaryEntryInfo("ID", PdfValueTypes.Array, PdfFileSpecification.ISO_32000_2008, PdfVersion.PDF_1_1, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfArrayItemInfo IDEncryptItemInfo = new PdfArrayItemInfo(PdfValueTypes.String, PdfFileSpecification.ISO_32000_2008, PdfValueOptions.Required | PdfValueOptions.Direct);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfArrayItemInfo IDItemInfo = new PdfArrayItemInfo(PdfValueTypes.String, PdfFileSpecification.ISO_32000_2008, PdfValueOptions.Required);
		/// <summary>
		/// built from the list below, so a key added to that list also becomes read-only when the
		/// trailer is sealed.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly ICollection<PdfName> FileRelatedKeys = new HashSet<PdfName>(FileRelatedEntryInfos.Select(i => i.Key));
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static IEnumerable<PdfDictionaryEntryInfo> FileRelatedEntryInfos
		{
			get
			{
				yield return SizeEntryInfo;
				yield return PrevEntryInfo;
				yield return EncryptEntryInfo;
				yield return IDEntryInfo;
				yield return XRefStmEntryInfo;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfDictionary dictionary;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfFileObjectCollection fileObjects;

		// initializes a new instance of the PDF file trailer class
		// with the specified dictionary and collection of file objects
		internal PdfFileTrailer(PdfDictionary dictionary, PdfFileObjectCollection fileObjects)
		{
			this.dictionary = dictionary;
			this.dictionary.AttachedObject = this;
			this.fileObjects = fileObjects;
			// a trailer read from a file becomes the root of its object collection, which the
			// empty trailer below sets up in its constructor instead.
			this.fileObjects.SetRoot(this.dictionary);
		}

		// initializes an empty a new instance of the PDF file trailer class
		// with the specified file section
		internal PdfFileTrailer(PdfFileSection fileSection)
		{
			dictionary = PdfDictionary.Create();
			dictionary.AttachedObject = this;
			fileObjects = new PdfFileObjectCollection(fileSection, dictionary, false);
		}

		// gets the PDF basic collection source that gets or sets the underlying
		// object of a PDF basic collection object
		internal override PdfBasicCollection Source => dictionary;

		// gets the PDF dictionary object associated with this
		// PDF file trailer, that is, the trailer dictionary
		internal override PdfDictionary Dictionary => dictionary;

		// gets a indication whether the PDF file object is the root file object
		private protected override bool IsRoot => true;

		// gets the collection of PDF file objects associated with the PDF trailer
		internal override PdfFileObjectCollection FileObjects => fileObjects;

		// gets or sets the total number of entries in the file’s cross-reference table
		public int Size
		{
			get => dictionary.GetValue<PdfInteger>(SizeEntryInfo).Value;
			internal set
			{
				// a negative size throws, and zero is allowed.
				if (value < 0)
					throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");
				dictionary[SizeEntryInfo] = PdfInteger.Create(value);
			}
		}

		// gets or sets the byte offset from the beginning of the file of the cross-reference
		// section containing the cross-reference table entry of the PDF file object referenced by
		// the last cross-reference section
		public long? Prev
		{
			get => dictionary.GetValue<PdfInteger>(PrevEntryInfo)?.LongValue;
			internal set
			{
				// a null value removes the entry, and a negative offset throws.
				if (value < 0)
					throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");
				dictionary[PrevEntryInfo] = value == null ? null : PdfInteger.Create(value.Value);
			}
		}

		// gets the document catalog in this PDF file trailer
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public PdfDictionary Root => (PdfDictionary)dictionary[RootEntryInfo];

		// gets the encrypt dictionary in this PDF file trailer
		public PdfDictionary Encrypt => GetEncryptEntry(dictionary);

		// gets the document’s information dictionary in this PDF file trailer
		public PdfDictionary Info => (PdfDictionary)dictionary[InfoEntryInfo];

		// gets the file ID array of this PDF file in this PDF file trailer
		public PdfArray ID => GetIDEntry(this, dictionary);

		// gets the byte offset from the beginning of the file of the cross-reference
		// stream that is a hybrid-reference file
		public long? XRefStm => dictionary.GetValue<PdfInteger>(XRefStmEntryInfo)?.LongValue;

		// seals the collection of PDF basic objects with this PDF file trailer dictionary
		internal override void Seal()
		{
			// the dictionary itself becomes read-only, and the keys listed above also become
			// read-only in depth, while the other values below them can still be changed.
			dictionary.SetShallowReadOnly();
			dictionary.SetReadOnly(FileRelatedKeys);
		}

		public override string ToString()
			=> Messages.Format("trailer << Size={0} >>", Size);

		// gets the encrypt dictionary in the specified PDF file trailer dictionary
		internal static PdfDictionary GetEncryptEntry(PdfDictionary dictionary)
		{
			// an indirect encrypt dictionary that has not been read yet is read with decryption
			// off, because the dictionary that holds the keys cannot be decrypted with those keys.
			if (dictionary.TryGetValue(EncryptEntryInfo.Key, out var encryptObject) && encryptObject.IsIndirect)
			{
				var encryptIndirect = (PdfIndirectObject)encryptObject;
				if (!encryptIndirect.IsRead)
					using (encryptIndirect.RootFileObjects.FileSection.File.Reader.SetDoNotDecrypt())
						encryptIndirect.ReadValue();
			}
			return (PdfDictionary)dictionary[EncryptEntryInfo];
		}

		// gets the file ID array of this PDF file in the specified
		// PDF file trailer dictionary
		internal static PdfArray GetIDEntry(IPdfFileTrailer @this, PdfDictionary dictionary)
		{
			// checking for encryption decides which rule set validates the identifier.
			bool encrypt = @this.Encrypt != null;
			return ValidateIDEntry((PdfArray)dictionary[encrypt ? IDEncryptEntryInfo : IDEntryInfo], encrypt, dictionary);
		}

		// validates the specified file ID array for the specified PDF file trailer dictionary
		internal static PdfArray ValidateIDEntry(PdfArray value, bool encrypt, PdfDictionary dictionary)
		{
			if (value != null)
			{
				// the identifier must hold exactly two items, and both must be strings; otherwise
				// an exception names the failing rule.
				if (value.Count != 2)
					throw new InvalidPdfDictionaryEntryException(Messages.InvalidPdfArrayLength(2), encrypt ? IDEncryptEntryInfo : IDEntryInfo, dictionary, value);
				var itemInfo = encrypt ? IDEncryptItemInfo : IDItemInfo;
				ValidateIDEntryItem(value, 0, itemInfo);
				ValidateIDEntryItem(value, 1, itemInfo);
			}
			return value;
		}

		private static void ValidateIDEntryItem(PdfArray value, int index, PdfArrayItemInfo itemInfo)
		{
			// a missing item or one of the wrong type both come back as null and fail the check.
			if (value.GetValue<PdfString>(index, itemInfo) == null)
				throw new InvalidPdfArrayItemException("PDF array item is not according to the specification.", itemInfo, value, index, null);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfDictionary IPdfFileTrailer.Source => dictionary;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfFileObjectCollection IPdfFileTrailer.FileObjects => fileObjects;

		void IPdfFileTrailer.Seal()
			=> Seal();
	}
}
