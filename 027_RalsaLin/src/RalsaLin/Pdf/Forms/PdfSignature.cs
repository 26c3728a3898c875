/*
 * Wraps a PDF signature dictionary of type Sig or DocTimeStamp, exposes its entries as typed
 * properties and caches the parsed Contents bytes. To sign, Create sets the default Filter,
 * ContentsLength reserves a zero-filled placeholder, BeforeWrite checks the dictionary and empties
 * ByteRange, and CreateWriter hands the Contents and ByteRange keys to the signed-file writer.
 * ComputeHash and OverwriteContent both read the saved file through a checked ByteRange and stream
 * every byte except the Contents gap. OverwriteContent then writes a fresh signature into that
 * gap. The cached content is dropped whenever Contents is replaced or overwritten.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.Cryptography;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Pdf.Objects.IO.Serialization;
using RalsaLin.Pdf.Security;

namespace RalsaLin.Pdf.Forms
{
	internal sealed class PdfSignature : PdfObject
	{
		/// <summary>
		/// Type only accepts these two values, and Content builds timestamp content only for
		/// DocTimeStamp.
		/// </summary>
		static readonly PdfObjectType[] expectedTypes = new[] { PdfObjectType.Sig, PdfObjectType.DocTimeStamp };

		static readonly PdfDictionaryEntryInfo FilterEntryInfo = new PdfDictionaryEntryInfo("Filter", PdfValueTypes.Name, 397, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		static readonly PdfDictionaryEntryInfo SubFilterEntryInfo = new PdfDictionaryEntryInfo("SubFilter", PdfValueTypes.Name, 397, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		static readonly PdfDictionaryEntryInfo ByteRangeEntryInfo = new PdfDictionaryEntryInfo("ByteRange", PdfValueTypes.Array, 397, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		static readonly PdfDictionaryEntryInfo ReferenceEntryInfo = new PdfDictionaryEntryInfo("Reference", PdfValueTypes.Array, 397, PdfVersion.PDF_1_5, PdfValueOptions.Optional);
		static readonly PdfDictionaryEntryInfo NameEntryInfo = new PdfDictionaryEntryInfo("Name", PdfValueTypes.String, 397, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		static readonly PdfDictionaryEntryInfo MEntryInfo = new PdfDictionaryEntryInfo("M", PdfValueTypes.String, 397, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		static readonly PdfDictionaryEntryInfo LocationEntryInfo = new PdfDictionaryEntryInfo("Location", PdfValueTypes.String, 397, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		static readonly PdfDictionaryEntryInfo ReasonEntryInfo = new PdfDictionaryEntryInfo("Reason", PdfValueTypes.String, 397, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		static readonly PdfDictionaryEntryInfo ContactInfoEntryInfo = new PdfDictionaryEntryInfo("ContactInfo", PdfValueTypes.String, 397, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		static readonly PdfDictionaryEntryInfo Prop_BuildEntryInfo = new PdfDictionaryEntryInfo("Prop_Build", PdfValueTypes.Dictionary, 398, PdfVersion.PDF_1_5, PdfValueOptions.Optional);

		/// <summary>
		/// Contents is the only Required entry here; it is internal so other code can use its key.
		/// </summary>
		internal static readonly PdfDictionaryEntryInfo ContentsEntryInfo = new PdfDictionaryEntryInfo("Contents", PdfValueTypes.String, 397, PdfVersion.PDF_1_0, PdfValueOptions.Required);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfName DefaultFilter = PdfName.Intern("Adobe.PPKLite");

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly PdfDictionary dictionary;

		/// <summary>
		/// Parsed lazily from Contents by the Content getter and reset to null whenever Contents
		/// changes, so it never outlives the bytes it came from.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfSignatureContent content;

		// PdfObject.
		internal override PdfBasicCollection Source
		{
			get { return dictionary; }
		}

		// For internal purposes only.
		internal override PdfDictionary Dictionary
		{
			get { return dictionary; }
		}

		/// <summary>
		/// Builds the wrapper around a new indirect dictionary, then Initialize writes the default
		/// Filter.
		/// </summary>
		internal static PdfSignature Create()
		{
			var signature = new PdfSignature(PdfDictionary.CreateIndirect());
			signature.Initialize();
			return signature;
		}

		/// <summary>
		/// Registers a factory with PdfBasicCollection so a dictionary can be wrapped as a
		/// PdfSignature.
		/// </summary>
		static PdfSignature()
		{
			PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfSignature>(dictionary => new PdfSignature(dictionary)));
		}

		PdfSignature(PdfDictionary dictionary)
		{
			this.dictionary = dictionary;
			// Links the dictionary back to this wrapper through AttachedObject.
			this.dictionary.AttachedObject = this;
		}

		// PdfObject.
		internal override void Initialize()
		{
			dictionary[FilterEntryInfo] = DefaultFilter;
		}

		// PdfObject.
		internal sealed override PdfObjectType Type
		{
			get { return this.GetTypeValue(false, expectedTypes); }
			set { this.SetTypeValue(value, false, expectedTypes); }
		}

		public PdfSignatureFormat Format
		{
			// A missing or unrecognised SubFilter yields the enum's default value, not null.
			get { return PdfEnum.GetEnum<PdfSignatureFormat>((PdfName)dictionary[SubFilterEntryInfo]).GetValueOrDefault(); }
			internal set { dictionary[SubFilterEntryInfo] = PdfEnum.GetName(value); }
		}

		public PdfSignatureContent Content
		{
			get
			{
				if (content == null)
				{
					byte[] bytes = ContentsEntry.Value.ToArray();
					// The content class is picked from Type when the bytes are first parsed.
					content = (Type == PdfObjectType.DocTimeStamp) ? new PdfTimestampSignatureContent(bytes) : new PdfSignatureContent(bytes);
				}

				return content;
			}
			internal set { content = value; }
		}

		public int ContentsLength
		{
			get { return ContentsEntry.Length; }
			// Replaces Contents with a hexadecimal string of value zero bytes: 8192 reserves 8192
			// bytes, written as 16384 hex digits. Going through ContentsEntry also clears the
			// cached content.
			set { ContentsEntry = PdfString.Create(PdfStringForm.Hexadecimal, new byte[value]); }
		}

		public DateTimeOffset? Date
		{
			get
			{
				var value = dictionary[MEntryInfo] as PdfString;
				// A missing M entry, or one that is not a PdfString, gives null.
				return (value == null) ? null : value.ToDate();
			}
			set { dictionary[MEntryInfo] = value.ToPdfString(); }
		}

		public string Reason
		{
			// Reason and Location cast the entry to PdfString, so a value of another type throws;
			// Name and ContactInfo call ToString on whatever object is stored.
			get { return ((PdfString)dictionary[ReasonEntryInfo])?.ToString(); }
			set { dictionary[ReasonEntryInfo] = PdfString.CreateOrNull(value); }
		}

		public string Location
		{
			get { return ((PdfString)dictionary[LocationEntryInfo])?.ToString(); }
			set { dictionary[LocationEntryInfo] = PdfString.CreateOrNull(value); }
		}

		public string Name
		{
			get { return dictionary[NameEntryInfo]?.ToString(); }
			set { dictionary[NameEntryInfo] = PdfString.CreateOrNull(value); }
		}

		public string ContactInfo
		{
			get { return dictionary[ContactInfoEntryInfo]?.ToString(); }
			set { dictionary[ContactInfoEntryInfo] = PdfString.CreateOrNull(value); }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfString ContentsEntry
		{
			get { return dictionary.GetValue<PdfString>(ContentsEntryInfo); }
			private set
			{
				dictionary[ContentsEntryInfo] = value;
				content = null;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool HasByteRange
		{
			// Checks only that the key exists, not that its value is usable; GetCheckedByteRange
			// does that.
			get { return dictionary.ContainsKey(ByteRangeEntryInfo.Key); }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfArray ByteRangeEntry
		{
			get { return dictionary.GetValue<PdfArray>(ByteRangeEntryInfo); }
			set { dictionary[ByteRangeEntryInfo] = value; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal long[] ByteRange
		{
			get
			{
				var array = ByteRangeEntry;
				// Casts each element directly, so a non-integer entry throws, whereas
				// GetCheckedByteRange returns null.
				long[] range = new long[array.Count];

				for (int i = 0; i < range.Length; i++)
					range[i] = ((PdfInteger)array[i]).LongValue;

				return range;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfArray Reference
		{
			get { return (PdfArray)dictionary[ReferenceEntryInfo]; }
			set { dictionary[ReferenceEntryInfo] = value; }
		}

		public IList<PdfSignatureLock> Locks
		{
			get
			{
				var references = Reference;

				if (references != null)
				{
					// Reuses the collection already attached to the Reference array. Otherwise the
					// array is made shallow read-only before a new collection is attached to it.
					if (references.AttachedObject != null)
						return (PdfSignatureLockCollection)references.AttachedObject;

					references.SetShallowReadOnlyDirect();
					return references.GetOrCreateAttachedObject<PdfSignatureLockCollection>();
				}

				return null;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool IsAuthorSignature
		{
			// True as soon as any lock carries an AuthorPermission; false when there is no
			// Reference array.
			get
			{
				var references = Locks;

				if (references != null)
				{
					foreach (var reference in references)
					{
						if (reference.AuthorPermission != null)
							return true;
					}
				}

				return false;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfFileSection FileSection
		{
			// Null when the signature's indirect root has no file object id.
			get { return dictionary.IndirectRoot.FileObjectId?.EntrySection; }
		}

		public int FileSectionDepth
		{
			// -1 when there is no file section.
			get { return FileSection?.Depth ?? -1; }
		}

		public PdfSignatureValidationResult Validate()
		{
			// A signature outside a PdfDocument cannot be checked, so it is reported Invalid at
			// once.
			var document = Source.Root?.AttachedObject as PdfDocument;
			if (document == null)
				return PdfSignatureValidationResult.Invalid;

			return document.SecurityStore.Validator.Validate(this, document);
		}

		/// <summary>
		/// Returns null when ByteRange is missing or fails the checks, or when there is no document
		/// or backing file.
		/// </summary>
		public byte[] ComputeHash(PdfHashAlgorithm hashAlgorithm)
		{
			if (!HasByteRange)
				return null;

			var document = Source.Root?.AttachedObject as PdfDocument;
			if (document == null)
				return null;

			var file = document.FileObjects?.FileSection.File;
			if (file == null)
				return null;

			long[] range = GetCheckedByteRange();
			if (range == null)
				return null;

			// ByteRange offsets are relative to the file header. With the header at 0 and
			// ByteRange [0 1000 9000 500], bytes 0–999 and 9000–9499 are hashed, and the 8000-byte
			// Contents gap between them is skipped.
			long headerPosition = file.Header.Position;
			long position1 = range[0] + headerPosition;
			long length1 = range[1];
			long position2 = range[2] + headerPosition;
			long length2 = range[3];

			// The first signed segment must start at the header.
			if (position1 != headerPosition)
				return null;

			var fileStream = file.Stream;
			// The stream is moved to the first segment before it is wrapped.
			fileStream.Position = position1;

			using (Stream stream = PdfSignedFileWriter.GetFileStreamWithoutContents(fileStream, length1, position2, length2))
			{
				return HashAlgorithmOids.ComputeHash(hashAlgorithm.ToString(), stream);
			}
		}

		/// <summary>
		/// Accepts exactly four integers with both lengths non-negative, first offset non-negative
		/// and the second offset not before the first. The first segment must also end by the
		/// second offset: [0 1000 900 50] is rejected because 900 − 0 &lt; 1000.
		/// </summary>
		long[] GetCheckedByteRange()
		{
			var array = ByteRangeEntry;
			if (array == null || array.Count != 4)
				return null;

			long[] range = new long[4];
			for (int i = 0; i < range.Length; i++)
			{
				var value = array[i] as PdfInteger;
				if (value == null)
					return null;

				range[i] = value.LongValue;
			}

			if (range[0] < 0 || range[1] < 0 || range[2] < range[0] || range[3] < 0 || range[2] - range[0] < range[1])
				return null;

			return range;
		}

		/// <summary>
		/// Does nothing when both values are empty. Otherwise it stores Prop_Build with an App
		/// dictionary holding Name as a name object and REx as a string, each only if given.
		/// </summary>
		internal void SetProp_Build(string name, string rex)
		{
			if (string.IsNullOrEmpty(name) && string.IsNullOrEmpty(rex))
				return;

			var app = PdfDictionary.Create(3);

			if (!string.IsNullOrEmpty(name))
				app.Add(PdfName.Create("Name"), PdfName.Create(name));

#pragma warning disable 618
			if (!string.IsNullOrEmpty(rex))
				app.Add(PdfName.Create("REx"), PdfString.Create(rex));
#pragma warning restore 618

			var prop_build = PdfDictionary.Create(1);
			prop_build.Add(PdfName.Create("App"), app);

			dictionary[Prop_BuildEntryInfo] = prop_build;
		}

		internal void BeforeWrite(DateTimeOffset buildTime, IPdfSigner signerOrTimestamper, PdfSignatureAppearance appearance)
		{
			// ContentsLength must have reserved Contents first, because the writer fills that
			// placeholder.
			if (!dictionary.ContainsKey(ContentsEntryInfo.Key))
				throw new InvalidOperationException(Messages.SignatureContentsNotInitialized(nameof(ContentsLength), nameof(PdfSignature), nameof(PdfSignatureField)));

			// Every value in the dictionary must be direct before writing.
			if (dictionary.HasIndirectChild())
				throw new InvalidOperationException("When a byte range digest is present in a signature, all values in the signature dictionary shall be direct objects.");

			// ByteRange is left present but empty, either newly made with capacity 4 or cleared.
			var byteRange = ByteRangeEntry;
			if (byteRange == null)
			{
				ByteRangeEntry = PdfArray.Create(4);
			}
			else if (byteRange.Count > 0)
			{
				byteRange.Clear();
			}

			// Existing signer date
			var signer = signerOrTimestamper as PdfSigner;
			// Dates are refreshed to buildTime only when the signer asks for it. The signer's Date
			// and the M entry change only if already set. The appearance is redrawn only when it
			// shows a date and some date exists.
			if (signer != null && signer.UpdateDate)
			{
				if (signer.Date != null)
					signer.Date = buildTime;

				if (dictionary.ContainsKey(MEntryInfo.Key))
					Date = buildTime;

				if (appearance.IsVisible && appearance.IsDateVisible)
				{
					if ((appearance.Date ?? signer.Date) != null)
					{
						if (appearance.IsDateSpecified)
							appearance.Date = buildTime;

						appearance.Update(true);
					}
				}
			}
		}

		internal PdfSignedFileWriter CreateWriter(Stream stream, PdfFileWriterSettings settings)
		{
			// The writer is given both keys so it can find the Contents placeholder and the
			// ByteRange to fill in.
			return new PdfSignedFileWriter(dictionary, ContentsEntryInfo.Key, ByteRangeEntryInfo.Key, stream, settings);
		}

		/// <summary>
		/// Makes the same checks as ComputeHash but returns false instead of null. It signs the
		/// file bytes outside the gap and writes the result at headerPosition + length1, where the
		/// Contents gap starts.
		/// </summary>
		internal bool OverwriteContent(IPdfSigner signer)
		{
			if (!HasByteRange)
				return false;

			var document = Source.Root?.AttachedObject as PdfDocument;
			if (document == null)
				return false;

			var file = document.FileObjects?.FileSection.File;
			if (file == null)
				return false;

			long[] range = GetCheckedByteRange();
			if (range == null)
				return false;

			long headerPosition = file.Header.Position;
			long position1 = range[0] + headerPosition;
			long length1 = range[1];
			long position2 = range[2] + headerPosition;
			long length2 = range[3];

			if (position1 != headerPosition)
				return false;

			var stream = file.Stream;
			stream.Position = position1;

			// Both the reading view (stream2) and the writer work on the same file stream.
			using (Stream stream2 = PdfSignedFileWriter.GetFileStreamWithoutContents(stream, length1, position2, length2))
			using (var writer = CreateWriter(stream, document.SaveOptions.CreateWriterSettings()))
			{
				writer.WriteContents(signer.ComputeSignature(stream2), (headerPosition + length1));
			}

			// The cache is cleared so that Content re-reads the newly written signature.
			content = null;
			return true;
		}
	}
}
