using RalsaLin.Pdf.Actions;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;

namespace RalsaLin.Pdf.Forms
{
	/// <summary>
	/// Manages PDF document's interactive form (AcroForm).
	/// </summary>
    sealed class PdfInteractiveForm : PdfObject, IPdfFieldGroupOrInteractiveForm
    {
		#region static fields

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo NeedAppearancesEntryInfo = new PdfDictionaryEntryInfo(
			key: "NeedAppearances",
			type: PdfValueTypes.Boolean,
			modificationFlags: PdfObjectModificationFlags.Form,
			introducedVersion: PdfVersion.PDF_1_0,
			options: PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo SigFlagsEntryInfo = new PdfDictionaryEntryInfo(
			key: "SigFlags",
			type: PdfValueTypes.Number,
			modificationFlags: PdfObjectModificationFlags.Form,
			introducedVersion: PdfVersion.PDF_1_3,
			options: PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo DREntryInfo = new PdfDictionaryEntryInfo(
			key: "DR",
			type: PdfValueTypes.Dictionary,
			modificationFlags: PdfObjectModificationFlags.Form,
			introducedVersion: PdfVersion.PDF_1_0,
			options: PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo DAEntryInfo = new PdfDictionaryEntryInfo(
			key: "DA",
			type: PdfValueTypes.String,
			modificationFlags: PdfObjectModificationFlags.Form,
			introducedVersion: PdfVersion.PDF_1_0,
			options: PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo QEntryInfo = new PdfDictionaryEntryInfo(
			key: "Q",
			type: PdfValueTypes.Number,
			modificationFlags: PdfObjectModificationFlags.Form,
			introducedVersion: PdfVersion.PDF_1_0,
			options: PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo XFAEntryInfo = new PdfDictionaryEntryInfo(
			key: "XFA",
			type: PdfValueTypes.Array | PdfValueTypes.Stream,
			modificationFlags: PdfObjectModificationFlags.Form,
			introducedVersion: PdfVersion.PDF_1_5,
			options: PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo FieldsEntryInfo = new PdfDictionaryEntryInfo(
			key: "Fields",
			type: PdfValueTypes.Array,
			modificationFlags: PdfObjectModificationFlags.Form,
			introducedVersion: PdfVersion.PDF_1_0,
			options: PdfValueOptions.Required);

		#endregion

		#region fields

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly IPdfDictionaryProvider dictionaryProvider;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfFieldCollection fields;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfFieldObjectCollection fieldObjects;
        #endregion

        #region internal properties

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfDocument Document { get; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] // validity of object can't be guaranteed, so caller shouldn't do anything with it
		internal PdfSignatureField PendingSignatureField { get; private set; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] // validity of object can't be guaranteed, so caller shouldn't do anything with it
		internal IPdfSigner PendingSigner { get; private set; }

		#endregion

		#region overrides

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal override IPdfDictionaryProvider DictionaryProvider { get { return dictionaryProvider; } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override PdfBasicCollection Source { get { return dictionaryProvider.Dictionary; } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override PdfDictionary Dictionary { get { return dictionaryProvider.Dictionary; } }

		#endregion

		#region constructors

		[SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")]
		internal PdfInteractiveForm(PdfDocument document, IPdfDictionaryProvider dictionaryProvider)
		{
			Document = document;
			this.dictionaryProvider = dictionaryProvider;
			PdfBasicObject acroFormObj;
			// An AcroForm entry that resolves to something other than a dictionary is ignored,
			// leaving the form without a dictionary until one is provided.
			if (document.CatalogDictionary.TryGetValue(PdfDocument.AcroFormEntryInfo.Key, out acroFormObj))
			{
				acroFormObj = acroFormObj.Direct;
				if (acroFormObj.ObjectType == PdfBasicObjectType.Dictionary)
					this.AttachProviderDictionary((PdfDictionary)acroFormObj);
			}
		}

		#endregion

		#region internal methods

		internal override void Initialize()
		{
			// Fields is a required entry, so a newly created form starts with an empty array.
			FieldsEntry = PdfArray.Create();
		}

		#endregion

		#region public properties

		/// <summary>
		/// Gets <see cref="PdfFieldCollection"/> instance containing all fields in the document.
		/// All modifications (such as adding or removing fields) must be made through this collection.
		/// </summary>
		public PdfFieldCollection Fields
		{
			get
			{
				if (fields == null)
					fields = new PdfFieldCollection(this);
				return fields;
			}
		}

		/// <summary>
		/// Created lazily over the Fields array through an array provider, so it tracks that array
		/// even if the dictionary is attached later.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfFieldObjectCollection FieldObjects
		{
			get
			{
				if (fieldObjects == null)
					fieldObjects = new PdfFieldObjectCollection(this, PdfArrayProvider.Create(this, FieldsEntryInfo));
				return fieldObjects;
			}
		}

		/// <summary>
		/// Gets or sets a boolean value indicating whether interactive form viewers must construct appearance for all fields
		/// in this form or if they can use fields' appearance streams. For more information about this entry's semantics
		/// see '12.7.2 Interactive form dictionary' section of 'PDF Reference 1.7' document.
		/// </summary>
		public bool NeedAppearances
		{
			// Absent is read as false, and false is stored by removing the entry, since
			// CreateTrueOrNull yields null for false.
			get { return this.GetProviderDictionary()?.GetValue<PdfBoolean>(NeedAppearancesEntryInfo)?.Value ?? false; }
			set { this.SetProviderDictionaryEntry(NeedAppearancesEntryInfo, PdfBoolean.CreateTrueOrNull(value)); }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfSignatureFlags SignatureFlags
		{
			// An absent SigFlags entry reads as None, and None is stored by removing the entry
			// instead of writing zero.
			get { return (PdfSignatureFlags?)this.GetProviderDictionary()?.GetValue<PdfInteger>(SigFlagsEntryInfo)?.Value ?? PdfSignatureFlags.None; }
			set { this.SetProviderDictionaryEntry(SigFlagsEntryInfo, value == PdfSignatureFlags.None ? null : PdfInteger.Create((int)value)); }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfContentResources DefaultResources
		{
			get { return ((PdfDictionary)this.GetProviderDictionary()?[DREntryInfo])?.GetOrCreateAttachedObject<PdfContentResources>(); }
			set { this.SetProviderDictionaryEntry(DREntryInfo, value?.Dictionary.AsSettable()); }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfArray FieldsEntry
		{
			get
			{
				var dic = this.GetProviderDictionary();
				return dic == null ? null : dic.GetValue<PdfArray>(FieldsEntryInfo);
			}
			set { this.SetProviderDictionaryEntry(FieldsEntryInfo, value); }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfString DAEntry
		{
			get { return (PdfString)this.GetProviderDictionary()?[DAEntryInfo]; }
			set { this.SetProviderDictionaryEntry(DAEntryInfo, value); }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal int? QEntry
		{
			get { return this.GetProviderDictionary()?.GetValue<PdfInteger>(QEntryInfo)?.Value; }
			// A null value is passed on to PdfInteger.Create unchanged.
			set { this.SetProviderDictionaryEntry(QEntryInfo, PdfInteger.Create(value)); }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfBasicContainer XFAEntry
		{
			get { return (PdfBasicContainer)this.GetProviderDictionary()?[XFAEntryInfo]; }
			set { this.SetProviderDictionaryEntry(XFAEntryInfo, value); }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfFieldGroup IPdfFieldGroupOrInteractiveForm.Parent { get { return null; } }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfInteractiveForm IPdfFieldGroupOrInteractiveForm.Form { get { return this; } }
		#endregion

		#region methods

		/// <summary>
		/// Loads form data from Forms Data Format (FDF) or XML Forms Data Format (XFDF) file.
		/// </summary>
		/// <param name="path">File to load data from.</param>
		/// <exception cref="System.ArgumentNullException">
		/// <paramref name="path"/> is <b>null</b>.
		/// </exception>
		/// <exception cref="System.IO.FileNotFoundException">
		/// <paramref name="path"/> is a local file path and that file doesn't exist.
		/// </exception>
		/// <exception cref="PdfReadingException">
		/// Data can't be read because a required entry is missing or has invalid value.
		/// </exception>
		/// <exception cref="PdfReadWriteException">
		/// An i/o error occurs during reading request.
		/// </exception>
		internal void ImportData(string path)
		{
			ImportData(stream: null, path: path);
		}

		internal void ImportData(Stream stream)
		{
			if (stream == null)
				throw new ArgumentNullException("stream");
			ImportData(stream: stream, path: null);
		}

		/// <summary>
		/// Saves form data of this document to Forms Data Format (FDF) or XML Forms Data Format (XFDF) file.
		/// Overwrites file if it already exists. File format is recognized according to file's extension.
		/// For known extensions see <see cref="PdfFormDataFormat">PdfFormDataFormat</see> enumeration.
		/// </summary>
		/// <param name="path">File to save data to.</param>
		/// <exception cref="System.ArgumentNullException"><paramref name="path"/> is <b>null</b>.</exception>
		/// <exception cref="System.ArgumentException">
		/// <paramref name="path"/> contains invalid character(s), has zero length,
		/// consists of whitespace characters only, has no extension or has an unsupported extension.
		/// </exception>
		/// <exception cref="System.IO.DirectoryNotFoundException">
		/// Path portion of <paramref name="path"/> is invalid
		/// e.g. points to unmapped drive.
		/// </exception>
		/// <exception cref="System.UnauthorizedAccessException">
		/// Directory path portion of <paramref name="path"/> specifies a directory, caller doesn't have
		/// the required permission to access that directory and specified file doesn't exist.
		/// </exception>
		/// <exception cref="NotSupportedException">
		/// <paramref name="path"/> is in an invalid format (format of path is supported only on some platforms).
		/// </exception>
		/// <exception cref="PdfReadWriteException">
		/// An i/o error occurs during writing of the file.
		/// </exception>
		public void ExportData(string path)
		{
			ExportData(stream: null, path: path, format: DetectFormat(path));
		}

		/// <summary>
		/// Saves form data of this document to specified file in the specified form data format.
		/// </summary>
		/// <param name="path">File to save data to.</param>
		/// <param name="format"><see cref="PdfFormDataFormat">Format</see> of saved data.</param>
		/// <exception cref="System.ArgumentNullException"><paramref name="path"/> is <b>null</b>.</exception>
		/// <exception cref="System.ArgumentException"><paramref name="path"/> contains invalid character(s) or has zero length.</exception>
		/// <exception cref="System.IO.DirectoryNotFoundException">
		/// Path portion of <paramref name="path"/> is invalid
		/// e.g. points to unmapped drive.
		/// </exception>
		/// <exception cref="System.UnauthorizedAccessException">
		/// Directory path portion of <paramref name="path"/> specifies a directory, caller doesn't have
		/// the required permission to access that directory and specified file doesn't exist.
		/// </exception>
		/// <exception cref="NotSupportedException">
		/// <paramref name="path"/> is in an invalid format (format of path is supported only on some platforms).
		/// </exception>
		/// <exception cref="PdfReadWriteException">
		/// An i/o error occurs during writing of the file.
		/// </exception>
		internal void ExportData(string path, PdfFormDataFormat format)
		{
			ExportData(stream: null, path: path, format: format);
		}

		/// <summary>
		/// Saves form data of this document to the specified stream in the specified form data format.
		/// </summary>
		/// <param name="stream"><see cref="Stream">Stream</see> to save data to.</param>
		/// <param name="format"><see cref="PdfFormDataFormat">Format</see> of saved data.</param>
		/// <exception cref="System.ArgumentNullException"><paramref name="stream"/> is <b>null</b>.</exception>
		/// <exception cref="NotSupportedException">This stream doesn't support writing.</exception>
		/// <exception cref="PdfReadWriteException">
		/// An i/o error occurs during writing to the <paramref name="stream"/>.
		/// </exception>
		public void ExportData(Stream stream, PdfFormDataFormat format)
		{
			if (stream == null)
				throw new ArgumentNullException("stream");
			ExportData(stream: stream, path: null, format: format);
		}
		#endregion

		#region private methods

		/// <summary>
		/// Exactly one of stream and path is used; a stream passed in by the caller is left open,
		/// while a file opened from path is closed afterwards.
		/// </summary>
		void ImportData(Stream stream, string path)
		{
			if (stream == null)
			{
				if (path == null)
					throw new ArgumentNullException("path");
				using (FileStream file = File.OpenRead(path))
					PdfFormDataImporter.Create(this, stream: file, format: DetectFormat(file)).ImportData();
			}
			else
				PdfFormDataImporter.Create(this, stream: stream, format: DetectFormat(stream)).ImportData();
		}

		// detects form data format from contents of stream
		static PdfFormDataFormat DetectFormat(Stream stream)
		{
			// Detection reads ahead through a StreamReader and then restores the position, so the
			// stream must be seekable.
			long initialPosition = stream.Position;
			StreamReader reader = new StreamReader(stream, detectEncodingFromByteOrderMarks: true);
			char[] buffer = new char[5];
			// At most five characters are read, enough for the "%FDF-", "<?xml" and "<xfdf"
			// prefixes; shorter content does not match any prefix and is rejected.
			string s = new string(buffer, 0, reader.Read(buffer, 0, buffer.Length));
			PdfFormDataFormat result;
			if (s.StartsWith("%FDF-", StringComparison.Ordinal))
				result = PdfFormDataFormat.FDF;
			else if (s.StartsWith("<?xml", StringComparison.Ordinal) || s.StartsWith("<xfdf", StringComparison.Ordinal))
				result = PdfFormDataFormat.XFDF;
			else
				throw new InvalidDataException("Stream is not in FDF or XFDF format.");
			// Only reached on success; when the format is unrecognised the exception leaves the
			// stream where the read stopped.
			stream.Position = initialPosition;
			return result;
		}

		// detects form data format from extension of specified file path
		static PdfFormDataFormat DetectFormat(string path)
		{
			// Comparison is case-insensitive, so "form.XFDF" and "form.xfdf" both map to XFDF.
			string ext = Path.GetExtension(path);
			if (String.IsNullOrEmpty(ext))
				throw new ArgumentException(@"File extension must be specified in PdfInteractiveForm.ExportData method overload that doesn't accept PdfFormDataFormat parameter. If you don't want to specify file extension use PdfInteractiveForm.ExportData method overload that accepts PdfFormDataFormat parameter.", "path");
			switch (ext.ToUpperInvariant())
			{
				case ".FDF": return PdfFormDataFormat.FDF;
				case ".XFDF": return PdfFormDataFormat.XFDF;
				default: throw new ArgumentException("File extension is either not supported or not recognized. To specify file format explicitly, use PdfInteractiveForm.ExportData method overload that accepts PdfFormDataFormat parameter.", "path");
			}
		}

		void ExportData(Stream stream, string path, PdfFormDataFormat format)
		{
			if (stream == null)
			{
				if (path == null)
					throw new ArgumentNullException("path");
				// File.Create truncates an existing file before the exporter writes to it.
				using (FileStream file = File.Create(path))
					PdfFormDataExporter.Create(this, stream: file, format: format).ExportData();
			}
			else
				PdfFormDataExporter.Create(this, stream: stream, format: format).ExportData();
		}

		#endregion

		#region miscellaneous

		/// <summary>
		/// Rebuilds SigFlags from the fields: any signature field sets SignaturesExist, and a
		/// signed one sets AppendOnly as well, which ends the scan. For example, one empty
		/// signature field gives SignaturesExist alone, and adding a signed field gives both flags.
		/// </summary>
		internal void InvalidateSignatureFlags()
		{
			PdfSignatureFlags flags = PdfSignatureFlags.None;
			foreach (PdfField field in Fields)
			{
				if (field.FieldType == PdfFieldType.Signature)
				{
					flags = PdfSignatureFlags.SignaturesExist;
					// The field being signed still has no final signature, so it must not make the
					// document append-only.
					if (field.Value != null && field != PendingSignatureField) // signature fields currently being signed are excluded
					{
						flags |= PdfSignatureFlags.AppendOnly;
						break;
					}
				}
			}
			// Writes only when the value changes, so recomputing does not mark the form as
			// modified.
			if (flags != SignatureFlags)
				SignatureFlags = flags;
		}

		/// <summary>
		/// Only one signing may be pending at a time; passing null clears both the field and the
		/// signer.
		/// </summary>
		internal void SetPendingSignature(PdfSignatureField signatureField, IPdfSigner signer)
		{
			if (signatureField != null)
			{
				// A second signing is refused until the pending one has been cleared with null.
				if (PendingSignatureField != null)
					throw new InvalidOperationException(Messages.SigningAlreadyInProgress(PendingSignatureField.Name));
				PendingSignatureField = signatureField;
				PendingSigner = signer;
			}
			else
			{
				PendingSignatureField = null;
				PendingSigner = null;
			}
		}

		#endregion
	}
}
