/*
 * Represents a whole PDF document. Its own dictionary acts as the file trailer, and most public
 * properties are lazily created wrappers that read and write entries of the catalog reached
 * through the trailer's Root entry. Documents come from the static Load overloads, which build the
 * file reader and register the document with the file's last section, or from the public
 * constructor, which builds a fresh catalog with an A4 page tree. Before saving, converting,
 * printing or cloning, CommitChanges flushes any pending page-content edit or appearance change.
 * Saving goes either through an incremental update of the backing file or through a full rewrite.
 * The same object also serves as its own paginator source, paginator and paginator properties.
 */
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Pagination;
using RalsaLin.Office.Pdf.Annotations;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Content.Text;
using RalsaLin.Office.Pdf.Content.Text.Formatting;
using RalsaLin.Office.Pdf.Forms;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;
using RalsaLin.Office.Pdf.IO;
using RalsaLin.Office.Pdf.IO.FileBuilders;
using RalsaLin.Office.Pdf.Portfolios;
using RalsaLin.Office.Pdf.Rendering;
using RalsaLin.Office.Pdf.Security;
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;
using Size = RalsaLin.Office.Drawing.Size;

namespace RalsaLin.Office.Pdf
{
	internal sealed class PdfDocument :
		PdfObject,
		IDisposable,
		IDocumentPaginatorSource,
		IDocumentPaginator,
		IDocumentPaginatorProperties
	{
		/// <summary>
		/// Shared across all documents; Interlocked.Increment makes concurrently created documents
		/// still get distinct ids, so the first document gets 1, the next 2, and so on.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static int idCounter = 0;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly int id = Interlocked.Increment(ref idCounter);

		/// <summary>
		/// Builds the file, attaches a new document with an empty trailer dictionary to the file's
		/// last section, and derives save options from the file's cross-reference type, encryption
		/// and the reader's name and string buffers; fileObjects is read with ?. so a null
		/// cross-reference type is passed if it is still unset.
		/// </summary>
		private static PdfDocument Load(PdfFileReadBuilder builder)
		{
			builder.Build();
			var document = new PdfDocument(PdfDictionary.Create());
			builder.File.LastSection.Documents.Add(document);
			PdfEncryption encryption = (PdfEncryption)builder.File.EncryptionDictionary?.AttachedObject;
			PdfFileReaderSettings settings = builder.File.Reader.Settings;
			document.SaveOptions = builder.Options.CreateSaveOptions(document.fileObjects?.FileSection.CrossReferenceType, encryption, settings.nameBuffer, settings.stringBuffer);
			// Only when strings are encrypted: the using scope keeps the reader from decrypting
			// hexadecimal signature Contents entries in the marked dictionaries, and the scope
			// ends before the first pages are read.
			if (encryption != null && encryption.EncryptStrings)
			{
				using (PdfFileReader.DoNotDecryptHexadecimalStringDictionaryEntryContext context = builder.File.Reader.SetDoNotDecryptHexadecimalStringDictionaryEntry(PdfSignature.ContentsEntryInfo.Key))
				{
					// Mark the permission sets that include the signature's contents so that it isn't decrypted.
					PdfPermissions permissions = document.Permissions;
					context.Mark(permissions.DocMPD?.Dictionary);
					context.Mark(permissions.UR3?.Dictionary);
					context.Mark(permissions.UR?.Dictionary);
					// Signature field values are marked only when the form's signature flags
					// include AppendOnly; otherwise only the three permission signatures are
					// marked.
					if ((document.Form.SignatureFlags & PdfSignatureFlags.AppendOnly) != 0)
					{
						foreach (PdfField field in document.Form.Fields)
						{
							if (field.FieldType == PdfFieldType.Signature)
							{
								context.Mark(((PdfSignatureField)field).Value?.Dictionary);
							}
						}
					}
				}
			}
			document.ReadFirstPagesIfFree();
			return document;
		}

		private void ReadFirstPagesIfFree()
		{
		}

		/// <summary>
		/// Writes the whole document into the given stream. When the document is signed with
		/// AppendOnly and is backed by a file, the encryption must be unchanged; the original file
		/// bytes are then copied into the target stream before the parameterless Save runs.
		/// Otherwise pending edits are committed and a full write builder produces a fresh file.
		/// </summary>
		private void Save(PdfFileStream fileStream)
		{
			if ((Form.SignatureFlags & PdfSignatureFlags.AppendOnly) != 0 && fileObjects != null)
			{
				PdfFile file = fileObjects.FileSection.File;
				if (!object.ReferenceEquals(file.EncryptionDictionary, saveOptions.Encryption?.Dictionary))
				{
					throw new InvalidOperationException(
						"PDF document contains a digital signature, therefore its encryption cannot be changed because that "
						+ "would invalidate the signature.");
				}
				file.Stream.CopyTo(fileStream);
				Save();
			}
			else
			{
				CommitChanges();
				PdfFileFullWriteBuilder.Create(this, new PdfFile(fileStream)).Build();
			}
		}

		/// <summary>
		/// Both calls pass false; either step is skipped when no page is being edited or no
		/// appearance is changing. Every save, conversion, print and clone calls this first so
		/// pending edits are in the object tree before it is read.
		/// </summary>
		internal void CommitChanges()
		{
			EditingPage?.Content.EndEdit(false);
			changingAppearance?.Update(false);
		}

		#region Interfaces

		/// <summary>
		/// The document is its own paginator, and the paginator's Source and Properties point back
		/// to the same instance.
		/// </summary>
		IDocumentPaginator IDocumentPaginatorSource.GetDocumentPaginator()
		{
			return this;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		IDocumentPaginatorSource IDocumentPaginator.Source => this;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IDocumentPaginator.PageCount => Pages.Count;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		IDocumentPaginatorProperties IDocumentPaginator.Properties => this;

		/// <summary>
		/// Uses the screen size of the page, while GetPageSetup uses the printer size of the same
		/// page.
		/// </summary>
		Size IDocumentPaginator.GetPageSize(int pageNumber)
		{
			PdfSize size = Pages[pageNumber].GetSize(PdfOutputDeviceType.Screen);
			return new Size(size.Width, size.Height);
		}

		/// <summary>
		/// NaN signals that no content padding is defined for PDF pages.
		/// </summary>
		Thickness IDocumentPaginator.GetPageContentPadding(int pageNumber, object rendererContext)
		{
			return Thickness.NaN;
		}

		/// <summary>
		/// Draws only when both the surface is a WPF DrawingContext and the context is a
		/// WpfRendererContext; any other combination returns without drawing or throwing.
		/// </summary>
		void IDocumentPaginator.RenderPage(int pageNumber, object targetSurface, object rendererContext)
		{
			if (targetSurface is System.Windows.Media.DrawingContext context && rendererContext is WpfRendererContext wpfContext)
			{
				WpfRenderer.Draw(Pages[pageNumber], context, wpfContext);
			}
		}

		/// <summary>
		/// Returns the caller's setup unchanged when its width and height already match the printer
		/// size; otherwise builds a new one. For example, a current 595 by 842 setup and a page of
		/// 842 by 595 yield a new setup with IsLandscapeOrientation true because the width exceeds
		/// the height.
		/// </summary>
		IPageSetup IDocumentPaginator.GetPageSetup(int pageNumber, IPageSetup currentPageSetup)
		{
			PdfSize size = Pages[pageNumber].GetSize(PdfOutputDeviceType.Printer);
			return (currentPageSetup == null || currentPageSetup.PageWidth != size.Width || currentPageSetup.PageHeight != size.Height) ?
				new PageSetup { IsLandscapeOrientation = size.Width > size.Height, PageWidth = size.Width, PageHeight = size.Height } :
				currentPageSetup;
		}

		object IDocumentPaginator.GetContext(Type contextType)
		{
			return null;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		string IDocumentPaginatorProperties.Creator => Info.Creator;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		string IDocumentPaginatorProperties.Producer => Info.Producer;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		string IDocumentPaginatorProperties.Language => Lang;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IDocumentPaginatorProperties.IsFullScreen => PageMode == PdfPageMode.FullScreen;

		/// <summary>
		/// Enumerating built-in or custom property pairs is not supported; callers must use
		/// GetStringProperty or GetDateTimeProperty instead.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<string, string>> IDocumentPaginatorProperties.BuiltIn => throw new NotSupportedException();

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<string, object>> IDocumentPaginatorProperties.Custom => throw new NotSupportedException();

		/// <summary>
		/// Only the exact, case-sensitive keys Creator, Keywords, Subject and Title are answered
		/// from the Info dictionary; customKeys is ignored and any other key returns null.
		/// </summary>
		string IDocumentPaginatorProperties.GetStringProperty(string key, params string[] customKeys)
		{
			switch (key)
			{
				case "Creator":
					return Info.Creator;
				case "Keywords":
					return Info.Keywords;
				case "Subject":
					return Info.Subject;
				case "Title":
					return Info.Title;
				default:
					return null;
			}
		}

		/// <summary>
		/// Both supported dates are converted from their offset form to UTC, so a creation date of
		/// 10:00 at +02:00 comes back as 08:00 UTC; a missing date or any other key yields null.
		/// </summary>
		DateTime? IDocumentPaginatorProperties.GetDateTimeProperty(string key, params string[] customKeys)
		{
			switch (key)
			{
				case "DateContentCreated":
					var creationDate = Info.CreationDate;
					return creationDate == null ? null : (DateTime?)creationDate.Value.UtcDateTime;
				case "DateLastSaved":
					var modificationDate = Info.ModificationDate;
					return modificationDate == null ? null : (DateTime?)modificationDate.Value.UtcDateTime;
				default:
					return null;
			}
		}

		#endregion

		#region PDF Format Properties

		/// <summary>
		/// Descriptors of catalog entries, giving each entry's key, value type, a numeric argument
		/// and the version that introduced it, and whether it is optional, required or indirect.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo VersionEntryInfo = new PdfDictionaryEntryInfo("Version", PdfValueTypes.Name, 81, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo ExtensionsEntryInfo = new PdfDictionaryEntryInfo("Extensions", PdfValueTypes.Dictionary, 81, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo PagesEntryInfo = new PdfDictionaryEntryInfo("Pages", PdfValueTypes.Dictionary, 81, PdfVersion.PDF_1_0, PdfValueOptions.Required | PdfValueOptions.Indirect);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo NamesEntryInfo = new PdfDictionaryEntryInfo("Names", PdfValueTypes.Dictionary, 81, PdfVersion.PDF_1_2, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo DestsEntryInfo = new PdfDictionaryEntryInfo("Dests", PdfValueTypes.Dictionary, 81, PdfVersion.PDF_1_1, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo ViewerPreferencesEntryInfo = new PdfDictionaryEntryInfo("ViewerPreferences", PdfValueTypes.Dictionary, 81, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo PageLayoutEntryInfo = new PdfDictionaryEntryInfo("PageLayout", PdfValueTypes.Name, 81, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo PageModeEntryInfo = new PdfDictionaryEntryInfo("PageMode", PdfValueTypes.Name, 82, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo OutlinesEntryInfo = new PdfDictionaryEntryInfo("Outlines", PdfValueTypes.Dictionary, 82, PdfVersion.PDF_1_0, PdfValueOptions.Indirect);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo OCPropertiesEntryInfo = new PdfDictionaryEntryInfo("OCProperties", PdfValueTypes.Dictionary, 83, PdfVersion.PDF_1_5, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo CollectionEntryInfo = new PdfDictionaryEntryInfo("Collection", PdfValueTypes.Dictionary, 83, PdfVersion.PDF_1_7, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo DSSEntryInfo = new PdfDictionaryEntryInfo("DSS", PdfValueTypes.Dictionary, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo LangEntryInfo = new PdfDictionaryEntryInfo("Lang", PdfValueTypes.String, 82, PdfVersion.PDF_1_4, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo AcroFormEntryInfo = new PdfDictionaryEntryInfo("AcroForm", PdfValueTypes.Dictionary, 82, PdfVersion.PDF_1_2, PdfValueOptions.Optional);

		/// <summary>
		/// Lazily created wrappers over catalog or trailer entries; Reset sets most of them back to
		/// null so they are rebuilt from the reloaded dictionaries.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfDocumentInformation info = null;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfDocumentNames names = null;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfViewerPreferences viewerPreferences = null;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfOutlineCollection outlines = null;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfInteractiveForm form = null;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfOptionalContentProperties optionalContent = null;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfPermissions permissions = null;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfDocumentSecurityStore securityStore = null;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfAssociatedFileCollection associatedFiles = null;
		/// <summary>
		/// Created once in the private constructor and only cleared, never replaced, by Reset.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal readonly PdfFormatDataCache formatCache = null;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfBasicFontFaceCollection fontFaces = null;
		/// <summary>
		/// Set through SetEditingPage and SetChangingAppearance; CommitChanges finishes whatever
		/// they point to.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfPage editingPage = null;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfAppearance changingAppearance = null;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfSaveOptions saveOptions = null;
		/// <summary>
		/// Holds the active clone session in which this document is the destination; BeginClone,
		/// BeginCloneIfNeeded and EndCloningSessions manage it.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfCloneContext cloneContext = null;

		/// <summary>
		/// Used by the parameterless Close, and so by Dispose, to decide whether the underlying
		/// stream is disposed along with the file.
		/// </summary>
		public bool CloseStream { get; set; } = true;

		/// <summary>
		/// Lets a wrapper read and write one catalog entry; both the readable and the editable
		/// source are the same catalog dictionary, so edits go straight into the catalog.
		/// </summary>
		private sealed class CatalogEntryDictionaryProvider : PdfDictionaryProvider
		{
			private readonly PdfDocument document;

			public CatalogEntryDictionaryProvider(PdfDocument document, PdfDictionaryEntryInfo entryInfo) :
				base(entryInfo)
			{
				this.document = document;
			}

			protected override PdfObject Source => document;
			protected override PdfDictionary SourceDictionary => document.CatalogDictionary;
			protected override PdfDictionary GetEditableSourceDictionary()
			{
				return document.CatalogDictionary;
			}
		}

		/// <summary>
		/// Same as the dictionary provider, but for catalog entries holding arrays, such as the
		/// associated files entry.
		/// </summary>
		private sealed class CatalogEntryArrayProvider : PdfArrayProvider
		{
			private readonly PdfDocument document;

			public CatalogEntryArrayProvider(PdfDocument document, PdfDictionaryEntryInfo entryInfo) :
				base(entryInfo)
			{
				this.document = document;
			}

			protected override PdfObject Source => document;
			protected override PdfDictionary SourceDictionary => document.CatalogDictionary;
			protected override PdfDictionary GetEditableSourceDictionary()
			{
				return document.CatalogDictionary;
			}
		}
		#endregion

		#region Temporary fonts

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int embeddedFontFileIdCounter = 0;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal EventHandler Disposed = null;

		/// <summary>
		/// Builds a part path unique within this process, combining the document id with a
		/// per-document counter; the second call on document 3 returns "/pdfDocument3/font2.ttf".
		/// </summary>
		internal string GetNextEmbeddedFontFilePartComponent()
		{
			return "/pdfDocument" + id.ToString() + "/font" + Interlocked.Increment(ref embeddedFontFileIdCounter).ToString() + ".ttf";
		}

		#endregion

		#region Constructors

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfDictionary dictionary;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfFileObjectCollection fileObjects = null;

		/// <summary>
		/// Starts from an empty trailer dictionary, then Initialize adds the catalog and page tree
		/// that a loaded document would get from its file.
		/// </summary>
		public PdfDocument() :
			this(PdfDictionary.Create())
		{
			Initialize();
		}

		/// <summary>
		/// Attaches this document to the trailer dictionary and calls
		/// VerifyOrSetTopmostIndirectDescendantsParent on it with the dictionary itself before the
		/// format cache is created.
		/// </summary>
		private PdfDocument(PdfDictionary dictionary)
		{
			this.dictionary = dictionary;
			this.dictionary.AttachedObject = this;
			this.dictionary.VerifyOrSetTopmostIndirectDescendantsParent(this.dictionary);
			this.formatCache = new PdfFormatDataCache(this);
		}

		#endregion

		private protected override bool IsRoot => true;

		internal override PdfBasicCollection Source => dictionary;

		internal override PdfDictionary Dictionary => dictionary;

		internal override PdfFileObjectCollection FileObjects => fileObjects;

		/// <summary>
		/// The getter fills the field with a clone of PdfSaveOptions.Default on first use, and the
		/// setter rejects null.
		/// </summary>
		public PdfSaveOptions SaveOptions
		{
			get { return saveOptions ?? (saveOptions = PdfSaveOptions.Default.Clone()); }
			set { saveOptions = value ?? throw new ArgumentNullException(nameof(value)); }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfDictionary CatalogDictionary
        {
			// The catalog is reached through the trailer's Root entry, so replacing it through the
			// private setter swaps the whole catalog.
			get => (PdfDictionary)dictionary[PdfFileTrailer.RootEntryInfo];
			private set => dictionary[PdfFileTrailer.RootEntryInfo] = value;
		}

		/// <summary>
		/// The getter validates the trailer's ID array and returns null when it is absent; the
		/// internal setter stores the identifier's source array, or null.
		/// </summary>
		public PdfDocumentIdentifier Id
		{
			get => PdfFileTrailer.ValidateIDEntry(dictionary.GetValue<PdfArray>(PdfFileTrailer.IDEntryInfo), false, dictionary)?.GetOrCreateAttachedObject<PdfDocumentIdentifier>();
			internal set => dictionary[PdfFileTrailer.IDEntryInfo] = value?.Source;
		}

		/// <summary>
		/// An identifier can be assigned only once and never from Guid.Empty; both cases throw
		/// before anything is written.
		/// </summary>
		public PdfDocumentIdentifier SetId(Guid value)
		{
			if (Id != null)
			{
				throw new InvalidOperationException(Messages.PdfDocumentAlreadyHasId("Modification"));
			}
			if (value == Guid.Empty)
			{
				throw new ArgumentException("Argument cannot be empty globally unique identifier (GUID).");
			}
			return Id = PdfDocumentIdentifier.Create(value);
		}

		/// <summary>
		/// Wraps the trailer's Info entry rather than a catalog entry, which is why it uses the
		/// generic provider with this document.
		/// </summary>
		public PdfDocumentInformation Info
		{
			get
			{
				if (info == null)
				{
					info = new PdfDocumentInformation(PdfDictionaryProvider.Create(this, PdfFileTrailer.InfoEntryInfo));
				}
				return info;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfVersion? VersionCatalog => PdfEnum.GetEnum<PdfVersion>((PdfName)CatalogDictionary[VersionEntryInfo]);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfVersion? VersionFileHeader
		{
			get
			{
				PdfFileHeader header = fileObjects?.FileSection?.File.Header;
				if (header == null)
				{
					return null;
				}
				return PdfEnum.GetEnum<PdfVersion>(PdfInteger.Create((header.MajorVersion * 10) + header.MinorVersion));
			}
		}

		/// <summary>
		/// The getter reports the higher of the catalog Version entry and the file header version;
		/// the setter writes only the catalog entry, storing null when the value has none.
		/// </summary>
		public PdfVersion? Version
		{
			get => PdfVersionHelper.ToHigher(VersionCatalog, VersionFileHeader);
			set => CatalogDictionary[VersionEntryInfo] = value.HasValue ? PdfEnum.GetName(value.Value) : null;
		}

		/// <summary>
		/// Reports the minimum version implied by catalog entries: a Collection entry gives 1.7 and
		/// is checked first, so it wins over an OCProperties entry, which gives 1.5; otherwise
		/// null.
		/// </summary>
		internal PdfVersion? GetResolvedVersion()
		{
			PdfDictionary catalog = CatalogDictionary;
			if (catalog.ContainsKey(CollectionEntryInfo.Key))
			{
				return PdfVersion.PDF_1_7;
			}
			if (catalog.ContainsKey(OCPropertiesEntryInfo.Key))
			{
				return PdfVersion.PDF_1_5;
			}
			return null;
		}

		public PdfPages Pages
		{
			// Reads the required Pages entry and reuses or creates the PdfPages object attached to
			// its dictionary.
			get => CatalogDictionary.GetValue<PdfDictionary>(PagesEntryInfo).GetOrCreateAttachedObject<PdfPages>();
			[param: AllowNull]
			internal set => CatalogDictionary[PagesEntryInfo] = value?.Dictionary;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfDocumentNames Names
		{
			get => names ?? (names = new PdfDocumentNames(new CatalogEntryDictionaryProvider(this, NamesEntryInfo)));
		}

		public PdfEmbeddedFileSpecificationTree EmbeddedFiles => Names.EmbeddedFiles;

		/// <summary>
		/// Looks up a named destination in the catalog's Dests dictionary; a missing Dests
		/// dictionary or a missing key both give null, and a found value is resolved to its direct
		/// object first.
		/// </summary>
		internal PdfDestination GetDestination(PdfName key)
		{
			PdfDictionary dests = (PdfDictionary)CatalogDictionary[DestsEntryInfo];
			if (dests == null)
			{
				return null;
			}
			if (!dests.TryGetValue(key, out PdfBasicObject destination))
			{
				return null;
			}
			return PdfDestination.FromArrayOrDictionary(destination.Direct);
		}

		public PdfViewerPreferences ViewerPreferences
		{
			get
			{
				if (viewerPreferences == null)
				{
					viewerPreferences = new PdfViewerPreferences(new CatalogEntryDictionaryProvider(this, ViewerPreferencesEntryInfo));
				}
				return viewerPreferences;
			}
		}

		/// <summary>
		/// A missing entry reads as the enum's default value, and setting the default value writes
		/// null instead of a name, so the default round-trips as an absent entry; PageMode below
		/// follows the same rule.
		/// </summary>
		public PdfPageLayout PageLayout
		{
			get => PdfEnum.GetEnum<PdfPageLayout>((PdfName)CatalogDictionary[PageLayoutEntryInfo]).GetValueOrDefault();
			set => CatalogDictionary[PageLayoutEntryInfo] = value == default(PdfPageLayout) ? null : PdfEnum.GetName(value);
		}

		public PdfPageMode PageMode
		{
			get => PdfEnum.GetEnum<PdfPageMode>((PdfName)CatalogDictionary[PageModeEntryInfo]).GetValueOrDefault();
			set => CatalogDictionary[PageModeEntryInfo] = value == default(PdfPageMode) ? null : PdfEnum.GetName(value);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool HasOutlines => CatalogDictionary.ContainsKey(OutlinesEntryInfo.Key);

		public PdfOutlineCollection Outlines
		{
			get
			{
				if (outlines == null)
				{
					outlines = new PdfOutlineCollection(new CatalogEntryDictionaryProvider(this, OutlinesEntryInfo));
				}
				return outlines;
			}
		}

		public PdfInteractiveForm Form
		{
			get
			{
				if (form == null)
				{
					form = new PdfInteractiveForm(this, new CatalogEntryDictionaryProvider(this, AcroFormEntryInfo));
				}
				return form;
			}
		}

		/// <summary>
		/// Reuses the object already attached to the catalog's metadata stream; when there is none,
		/// each call returns a new wrapper bound to the catalog entry.
		/// </summary>
		public override PdfXmlMetadataStream Metadata
		{
			get
			{
				IPdfAttachedObject attachedObject = ((PdfStream)CatalogDictionary[MetadataEntryInfo])?.Dictionary.AttachedObject;
				return attachedObject == null
					? new PdfXmlMetadataStream(new CatalogEntryDictionaryProvider(this, MetadataEntryInfo))
					: (PdfXmlMetadataStream)attachedObject;
			}
		}

		/// <summary>
		/// True only when the OCProperties dictionary exists and contains an OCGs entry; a missing
		/// dictionary gives false.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool HasOptionalContent => CatalogDictionary.GetValue<PdfDictionary>(OCPropertiesEntryInfo)?.ContainsKey(PdfOptionalContentProperties.OCGsEntryInfo.Key) ?? false;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfOptionalContentProperties OptionalContent
		{
			get
			{
				if (optionalContent == null)
				{
					optionalContent = new PdfOptionalContentProperties(new CatalogEntryDictionaryProvider(this, OCPropertiesEntryInfo));
				}
				return optionalContent;
			}
		}

		public PdfPortfolio Portfolio
		{
			// The getter returns null when the catalog has no Collection entry; the private setter
			// stores the portfolio dictionary through AsSettable(false).
			get => ((PdfDictionary)CatalogDictionary[CollectionEntryInfo])?.GetOrCreateAttachedObject<PdfPortfolio>();
			private set => CatalogDictionary[CollectionEntryInfo] = value?.Dictionary.AsSettable(false);
		}

		/// <summary>
		/// Clears the embedded files before creating the portfolio and initializing its fields,
		/// then stores it in the catalog.
		/// </summary>
		public PdfPortfolio SetPortfolio()
		{
			EmbeddedFiles.Clear();
			PdfPortfolio portfolio = PdfPortfolio.Create();
			portfolio.Fields.Initialize();
			Portfolio = portfolio;
			return portfolio;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfPermissions Permissions => permissions ?? (permissions = new PdfPermissions(this));

		public PdfSignature AuthorSignature
		{
			get => Permissions.DocMPD;
			// The public setter accepts only null and throws for any other value;
			// SetAuthorSignature below sets a non-null signature without that check.
			set => Permissions.DocMPD = value == null ? value : throw new InvalidOperationException("The document's author signature can be set to null only (so consumer applications won't prevent the author's disallowed changes but will instead mark the author's signature as invalid if any of the disallowed changes were done after the author signed the document). To set a non-null value, use the Sign method with a PdfSigner whose AuthorPermission is not null.");
		}

		internal void SetAuthorSignature(PdfSignature value)
		{
			Permissions.DocMPD = value;
		}

		public PdfDocumentSecurityStore SecurityStore
		{
			get => securityStore ?? (securityStore = new PdfDocumentSecurityStore(new CatalogEntryDictionaryProvider(this, DSSEntryInfo)));
		}

		public PdfAssociatedFileCollection AssociatedFiles
		{
			get => associatedFiles ?? (associatedFiles = new PdfAssociatedFileCollection(new CatalogEntryArrayProvider(this, PdfAssociatedFileCollection.AFEntryInfo)));
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal string Lang
        {
			get => ((PdfString)CatalogDictionary[LangEntryInfo])?.ToString();
			set => CatalogDictionary[LangEntryInfo] = PdfString.CreateOrNull(value);
		}

		/// <summary>
		/// Records a developer extension level in the catalog's Extensions dictionary, creating it
		/// on first use. An existing entry is replaced only by a higher base version, or by a
		/// higher level at the same base: with base 1.7 level 3 stored, passing 1.7 level 5 updates
		/// and returns true, while 1.7 level 2 or any lower base returns false.
		/// </summary>
		internal bool SetExtensionLevel(PdfName developerExtensionsKey, PdfVersion baseVersion, int extensionLevel)
		{
			PdfDictionary extensionsDictionary = (PdfDictionary)CatalogDictionary[ExtensionsEntryInfo];
			if (extensionsDictionary == null)
			{
				extensionsDictionary = PdfDictionary.Create(1);
				CatalogDictionary[ExtensionsEntryInfo] = extensionsDictionary;
			}
			if (extensionsDictionary.TryGetValue(developerExtensionsKey, out PdfBasicObject developerExtensionsValue))
			{
				PdfDeveloperExtensions developerExtensions = ((PdfDictionary)developerExtensionsValue).GetOrCreateAttachedObject<PdfDeveloperExtensions>();
				int comparison = baseVersion.CompareTo(developerExtensions.BaseVersion);
				if (comparison > 0) // higher base version
				{
					developerExtensions.BaseVersion = baseVersion;
					developerExtensions.ExtensionLevel = extensionLevel;
					return true;
				}
				else if (comparison == 0 && extensionLevel > developerExtensions.ExtensionLevel) // same base version and higher extension level
				{
					developerExtensions.ExtensionLevel = extensionLevel;
					return true;
				}
			}
			else
			{
				extensionsDictionary.Add(developerExtensionsKey, new PdfDeveloperExtensions(baseVersion, extensionLevel).Dictionary);
				return true;
			}
			return false;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfDictionary Extensions => (PdfDictionary)CatalogDictionary[ExtensionsEntryInfo];

		/// <summary>
		/// Reads the form field directly so the check does not create the form wrapper.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool HasPendingSignature => form?.PendingSignatureField != null;

		/// <summary>
		/// Created on first use; SealFontFaces does nothing while the collection has not been
		/// created.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfBasicFontFaceCollection FontFaces => fontFaces ?? (fontFaces = new PdfBasicFontFaceCollection(null));

		internal void SealFontFaces()
		{
			fontFaces?.Seal();
		}

		internal PdfBasicFont GetNotSubsetStandardFont(string fontName)
		{
			return GetNotSubsetFont(PdfFonts.GetStandardFontFace(fontName));
		}

		internal PdfBasicFont GetNotSubsetSystemFont(string fontName)
		{
			return GetNotSubsetFont(PdfFonts.GetSystemFontFace(fontName, StyleSimulations.None));
		}

		/// <summary>
		/// Returns null when the font face could not be found; otherwise it calls
		/// VerifyOrSetTopmostIndirectDescendantsParent on the document dictionary with the font's
		/// indirect dictionary.
		/// </summary>
		private PdfBasicFont GetNotSubsetFont(PdfFontFace fontFace)
		{
			if (fontFace != null)
			{
				PdfBasicFont font = FontFaces.GetNotSubsetFont(fontFace);
				Dictionary.VerifyOrSetTopmostIndirectDescendantsParent(font.Dictionary.Indirect);
				return font;
			}
			return null;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfPage EditingPage
        {
			get => editingPage;
		}

		internal void SetEditingPage(PdfPage value)
        {
			editingPage = value;
        }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfAppearance ChangingAppearance
		{
			get => changingAppearance;
		}

		internal void SetChangingAppearance(PdfAppearance value)
		{
			changingAppearance = value;
		}

		/// <summary>
		/// Passing null detaches the document from its file: the current objects are cleared first,
		/// and while fileObjects still points at them, the header version and cross-reference type
		/// are copied into the save options unless already set. A sealed password encryption is
		/// replaced by its clone before the field becomes null.
		/// </summary>
		internal void SetFileObjects(PdfFileObjectCollection value)
		{
			if (value == null)
			{
				fileObjects.Clear();
				if (!SaveOptions.Version.HasValue) { SaveOptions.Version = VersionFileHeader; }
				if (!SaveOptions.crossReferenceType.HasValue) { SaveOptions.crossReferenceType = fileObjects.FileSection.CrossReferenceType; }
				if (SaveOptions.Encryption is PdfPasswordEncryption encryption && encryption.IsSealed) { SaveOptions.Encryption = encryption.Clone(); }
			}
			fileObjects = value;
		}

		#region PDF File

		/// <summary>
		/// Builds a catalog typed as Catalog and a new page tree whose media box is set in points.
		/// </summary>
		internal override void Initialize()
		{
			InitializeCatalogDictionary();
			Pages = PdfPages.Create();
			Pages.SetMediaBox(0d, 0d, 595.32, 841.92); // A4
		}

		private void InitializeCatalogDictionary()
		{
			PdfDictionary dictionary = PdfDictionary.Create();
			dictionary.SetTypeValue(PdfObjectType.Catalog, true, PdfObjectType.Catalog);
			CatalogDictionary = dictionary;
		}

		#endregion

		/// <summary>
		/// Both overloads without options use a clone of PdfLoadOptions.Default.
		/// </summary>
		public static PdfDocument Load(string path)
		{
			return Load(path, PdfLoadOptions.Default.Clone());
		}

		/// <summary>
		/// If loading fails after the builder exists, its file is closed with true before the
		/// exception is rethrown.
		/// </summary>
		public static PdfDocument Load(string path, PdfLoadOptions options)
		{
			if (path == null) { throw new ArgumentNullException(nameof(path)); }
			if (options == null) { throw new ArgumentNullException(nameof(options)); }
			PdfFileReadBuilder builder = PdfFileReadBuilder.Create(path, options);
			try
			{
				return Load(builder);
			}
			catch
			{
				builder.File.Close(true);
				throw;
			}
		}

		public static PdfDocument Load(Stream stream)
		{
			return Load(stream, PdfLoadOptions.Default.Clone());
		}

		/// <summary>
		/// The stream must be readable; the check happens before a builder is created.
		/// </summary>
		public static PdfDocument Load(Stream stream, PdfLoadOptions options)
		{
			if (stream == null) { throw new ArgumentNullException(nameof(stream)); }
			if (options == null) { throw new ArgumentNullException(nameof(options)); }
			if (!stream.CanRead) { throw new ArgumentException("Stream is not readable", nameof(stream)); }
			return Load(PdfFileReadBuilder.Create(stream, options));
		}

		/// <summary>
		/// Reads every object of the backing file; a document with no file is left as it is.
		/// </summary>
		public void Load()
		{
			fileObjects?.ReadAll();
		}

		/// <summary>
		/// Clears the trailer dictionary and drops the cached wrappers, format data, fonts and
		/// pending edits so they are recreated on next access.
		/// </summary>
		private void Reset()
		{
			dictionary.Clear();
			info = null;
			viewerPreferences = null;
			outlines = null;
			form = null;
			optionalContent = null;
			securityStore = null;
			formatCache.Clear(0);
			fontFaces = null;
			editingPage = null;
			changingAppearance = null;
		}

		/// <summary>
		/// Does nothing for a document without a file. Otherwise the document is removed from its
		/// section's documents before clone sessions end and its state is cleared, and is added
		/// back afterwards.
		/// </summary>
		public void Unload()
		{
			if (fileObjects != null)
			{
				PdfFileDocumentCollection documents = fileObjects.FileSection.Documents;
				documents.Remove(this);
				EndCloningSessions();
				Reset();
				documents.Add(this);
				ReadFirstPagesIfFree();
			}
		}

		public void Close()
		{
			Close(CloseStream);
		}

		/// <summary>
		/// Detaches the document from its section, but closes the file itself only when that
		/// section is the file's last section; clone sessions end in every case.
		/// </summary>
		internal void Close(bool disposeStream)
		{
			PdfFileSection section = fileObjects?.FileSection;
			if (section != null)
			{
				section.Documents.Remove(this);
				if (object.ReferenceEquals(section, section.File.LastSection))
				{
					section.File.Close(disposeStream);
				}
			}
			EndCloningSessions();
		}

		/// <summary>
		/// Both Close and Unload come through here, so Disposed subscribers are notified in either
		/// case.
		/// </summary>
		private void EndCloningSessions()
		{
			cloneContext?.EndClone();
			Disposed?.Invoke(this, EventArgs.Empty);
		}

		public void Dispose()
		{
			Close();
		}

		/// <summary>
		/// Saves in place by an incremental update of the backing file, which must exist and be
		/// writable.
		/// </summary>
		[ComVisible(true)]
		public void Save()
		{
			if (fileObjects == null) { throw new InvalidOperationException("PDF document is not associated with any PDF file and therefore its changes cannot be saved. Use Save overload with parameters instead."); }
			if (!fileObjects.FileSection.File.Stream.CanWrite) { throw new InvalidOperationException("Stream is not writable"); }
			PdfFile file = fileObjects.FileSection.File;
			// When the requested encryption differs from the file's, an incremental update cannot
			// be used; this is refused for documents signed with AppendOnly.
			if (!object.ReferenceEquals(file.EncryptionDictionary, saveOptions.Encryption?.Dictionary))
			{
				if ((Form.SignatureFlags & PdfSignatureFlags.AppendOnly) != 0)
				{
					throw new InvalidOperationException("PDF document contains a digital signature, therefore its encryption cannot be changed because that would invalidate the signature.");
				}
				else
				{
					// Load brings every object into memory before Close(false) detaches the
					// document without disposing the stream; the stream is then cut back to the
					// header position and the whole document is rewritten from there.
					long startingPosition = file.Header.Position;
					PdfFileStream stream = file.Stream;
					Load();
					Close(false);
					stream.SetLength(startingPosition);
					stream.Position = startingPosition;
					Save(stream);
					return;
				}
			}
			// For an encrypted file, the trailer's creation ID must equal the document's ID
			// creation bytes as a hexadecimal string; a missing ID is compared as an empty byte
			// array.
			if (file.EncryptionDictionary != null)
			{
				PdfString documentIDFromTrailer = file.LastSection.TrailerCreationID;
				PdfString specifiedDocumentID = PdfString.Create(PdfStringForm.Hexadecimal, Id?.CreationBytes ?? Empty<byte>.Array);
				if (!documentIDFromTrailer.Equals(specifiedDocumentID))
				{
					throw new InvalidOperationException("PDF document ID cannot be changed when saving it to the same (incremental update) encrypted PDF file.");
				}
			}
			CommitChanges();
			fileObjects.FileSection.CreateIncrementalWriterBuilder(this, file).Build();
		}

		/// <summary>
		/// Picks the save options from the file path, then validates and delegates to the options
		/// object.
		/// </summary>
		[ComVisible(false)]
		public void Save(string path)
		{
			Save(path, Pdf.SaveOptions.FromFilePath(this, path));
		}

		[ComVisible(false)]
		public void Save(string path, SaveOptions options)
		{
			if (path == null) { throw new ArgumentNullException(nameof(path)); }
			if (options == null) { throw new ArgumentNullException(nameof(options)); }
			options.Save(this, null, path);
		}

		/// <summary>
		/// The stream must be writable; it is wrapped and written in full through the private Save.
		/// </summary>
		[ComVisible(false)]
		public void Save(Stream stream)
		{
			if (stream == null) { throw new ArgumentNullException(nameof(stream)); }
			if (!stream.CanWrite) { throw new ArgumentException("Stream is not writable", nameof(stream)); }
			Save(new PdfFileStream(null, stream, true));
		}

		[ComVisible(false)]
		public void Save(Stream stream, SaveOptions options)
		{
			if (stream == null) { throw new ArgumentNullException(nameof(stream)); }
			if (options == null) { throw new ArgumentNullException(nameof(options)); }
			options.Save(this, stream, null);
		}

		/// <summary>
		/// A late-loaded security handler is created before the file stream is opened and the
		/// document is written.
		/// </summary>
		internal void SavePdf(string path)
		{
			if (path == null) { throw new ArgumentNullException(nameof(path)); }
			if (fileObjects?.FileSection.File.SecurityHandler is PdfLateLoadedSecurityHandler loadedSecurityHandler)
			{
				loadedSecurityHandler.CreateSecurityHandler();
			}
			Save(PdfFileStream.Open(path, true, true));
		}

		/// <summary>
		/// Commits pending edits, then renders every page for the screen into an XPS document; the
		/// options argument is not read here.
		/// </summary>
		public System.Windows.Xps.Packaging.XpsDocument ConvertToXpsDocument(XpsSaveOptions options)
		{
			CommitChanges();
			using (WpfRendererContext wpfContext = new WpfRendererContext(true, false, PdfOutputDeviceType.Screen))
			{
				return new WpfXpsDocumentWriter(wpfContext).Convert(this);
			}
		}

		/// <summary>
		/// A null options argument falls back to the image defaults; a non-transparent option makes
		/// the renderer draw an opaque background, and only the single page at PageNumber is
		/// converted.
		/// </summary>
		public System.Windows.Media.ImageSource ConvertToImageSource(ImageSaveOptions options)
		{
			CommitChanges();
			if (options == null)
			{
				options = Pdf.SaveOptions.Image;
			}
			using (WpfRendererContext wpfContext = new WpfRendererContext(false, !options.IsTransparent(), PdfOutputDeviceType.Screen))
			{
				return new WpfBitmapWriter(options, wpfContext).Convert(this.GetSegment(options.PageNumber, 1));
			}
		}

		public void Print()
		{
			Print((string)null);
		}

		public void Print(string printerName)
		{
			Print(printerName, (PrintOptions)null);
		}

		/// <summary>
		/// Verifies WPF usage and commits edits before printing; null options become a new
		/// PrintOptions.
		/// </summary>
		public void Print(string printerName, PrintOptions options)
		{
			WpfInterop.VerifyWpfUsage(true);
			CommitChanges();
			PrintWithWpf(printerName, options ?? new PrintOptions());
		}

		/// <summary>
		/// Prints only the pages from FromPage to ToPage using the options' print ticket and
		/// document name.
		/// </summary>
		private void PrintWithWpf(string printerName, PrintOptions options)
		{
			using (WpfRendererContext wpfContext = new WpfRendererContext(true, false, PdfOutputDeviceType.Printer))
			{
				new WpfPrintQueueWriter(options.PrintTicket, wpfContext, options.DocumentName).Write(this.GetSegmentFromTo(options.FromPage, options.ToPage), printerName, null);
			}
		}

		/// <summary>
		/// Does nothing when the source is this document. A context for a different source is ended
		/// first, and a new one is begun only when the field is then null.
		/// </summary>
		internal void BeginCloneIfNeeded(PdfDocument sourceDocument)
		{
			if (!ReferenceEquals(sourceDocument, this))
			{
				if (cloneContext != null && !ReferenceEquals(cloneContext.SourceDocument, sourceDocument))
				{
					cloneContext.EndClone();
				}
				if (cloneContext == null)
				{
					BeginClone(sourceDocument);
				}
			}
		}

		/// <summary>
		/// Returns the existing context when it already has the same source. Otherwise it validates
		/// the source, begins a new context, and returns whatever the cloneContext field holds
		/// after that call.
		/// </summary>
		internal PdfCloneContext BeginClone(PdfDocument sourceDocument)
		{
			if (cloneContext != null && ReferenceEquals(cloneContext.SourceDocument, sourceDocument))
			{
				return cloneContext;
			}
			if (sourceDocument == null) { throw new ArgumentNullException(nameof(sourceDocument)); }
			if (ReferenceEquals(sourceDocument, this)) { throw new ArgumentException("The source document of a clone context cannot be the same as the destination document.", nameof(sourceDocument)); }
			new PdfCloneContext(sourceDocument, this).BeginClone();
			return cloneContext;
		}

		/// <summary>
		/// Commits pending edits, then wraps a clone of the trailer dictionary; the copy has no
		/// backing file, and Initialize is not run on it.
		/// </summary>
		public PdfDocument Clone()
		{
			CommitChanges();
			return new PdfDocument(dictionary.Clone(false));
		}

		/// <summary>
		/// Describes the backing stream when there is one; otherwise falls back to the base
		/// description.
		/// </summary>
		public override string ToString()
		{
			return fileObjects?.FileSection.File.Stream.ToString() ?? base.ToString();
		}
	}
}
