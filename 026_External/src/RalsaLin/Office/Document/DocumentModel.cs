using System.Collections.Generic;
using System;
using System.Diagnostics;
using System.IO;
using System.Xml;
using System.Windows.Xps.Packaging;
using System.Drawing.Printing;

using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.MailMerging;
using RalsaLin.Office.Document.OpenXmlHandling;
using RalsaLin.Office.Document.Utilities;
using RalsaLin.Office.Document.Utilities.Flyweight;
using System.Security.Cryptography;
using RalsaLin.Office.Document.Visitors;
using System.Windows.Media;
using System.Runtime.InteropServices;
using RalsaLin.Office.Document.Net;
using External;
using RalsaLin.Office.Document;
using RalsaLin.Office.Document.CustomMarkups;
using System.Drawing.Imaging;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// A class that represents a document. This is the root node in the document model tree.
	/// </summary>
	public sealed partial class DocumentModel : 
		Element,
		IFormatProvider<CharacterFormatData>,
		IResolver<CharacterFormatData>,
		IFlyweightProvider<CharacterFormatData>,
		IFormatProvider<ParagraphFormatData>,
		IResolver<ParagraphFormatData>,
		IFlyweightProvider<ParagraphFormatData>,
		IContentElement,
		IDocumentOrCollection
	{
		/// <summary>
		/// Creates a new <see cref="DocumentModel"/> instance.
		/// </summary>
		public DocumentModel()
		{
		}

		/// <summary>
		/// Makes a shallow copy of the <see cref="DocumentModel"/>.
		/// </summary>
		/// <param name="source">The <see cref="DocumentModel"/> to copy.</param>
		private DocumentModel(DocumentModel source)
		{			
		}

		#region overrides

		/// <summary>
		/// <see cref="Element.ElementType"/>
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override ElementType ElementType { get { return ElementType.Document; } }

		#endregion

		#region IFormatProvider<CharacterFormatData> implementation

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal int HashFactorA;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal int HashFactorB;

		/// <summary>
		/// The cache used to swap <see cref="Format"/> instances.
		/// </summary>
		internal FormatCache FormatCache { get { return formatCache; } }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly SectionCollection sections;

		/// <summary>
		/// The <see cref="SectionCollection"/> of the <see cref="DocumentModel"/>.
		/// </summary>
		public SectionCollection Sections { get { return sections; } }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly BookmarkCollection bookmarks;

		/// <summary>
		/// The <see cref="BookmarkCollection"/> of the <see cref="DocumentModel"/>.
		/// </summary>
		public BookmarkCollection Bookmarks { get { return bookmarks; } }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly StyleCollection styles;

		/// <summary>
		/// The <see cref="StyleCollection"/> of the <see cref="DocumentModel"/>.
		/// </summary>
		public StyleCollection Styles { get { return styles; } }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly FormatCache formatCache;

		CharacterFormatData defaultCharacterFormatData;

		/// <summary>
		/// The default language.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal string DefaultLanguage { get { return defaultCharacterFormatData.Language; } set { var data = defaultCharacterFormatData; data.Language = value; defaultCharacterFormatData = data; } }

		/// <summary>
		/// The default <see cref="CharacterFormat"/>.
		/// </summary>
		public CharacterFormat DefaultCharacterFormat { get { return new CharacterFormat(defaultCharacterFormatData, null); } set { defaultCharacterFormatData = value.Data; } }
		#endregion

		#region IFormatProvider<ParagraphFormatData> implementation

		ParagraphFormatData defaultParagraphFormatData;

		/// <summary>
		/// The default <see cref="ParagraphFormat"/>.
		/// </summary>
		public ParagraphFormat DefaultParagraphFormat { get { return new ParagraphFormat(defaultParagraphFormatData, null); } set { defaultParagraphFormatData = value.Data; } }
		#endregion

		#region document properties

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		ViewOptions viewOptions;

		/// <summary>
		/// The <see cref="ViewOptions"/> of the document.
		/// </summary>
		public ViewOptions ViewOptions { get { return viewOptions; } set { viewOptions = value; } }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		WriteProtection writeProtection;

		/// <summary>
		/// The <see cref="WriteProtection"/> of the document.
		/// </summary>
		public WriteProtection WriteProtection { get { return writeProtection; } set { writeProtection = value; } }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		DocumentProtection protection;

		/// <summary>
		/// The <see cref="DocumentProtection"/> of the document.
		/// </summary>
		public DocumentProtection Protection { get { return protection; } set { protection = value; } }

		/// <summary>
		/// True when either kind of protection is set; both may be present at once.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool HasProtection { get { return (WriteProtection != null) || (Protection != null); } }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		DocumentSettings settings;

		/// <summary>
		/// The <see cref="DocumentSettings"/> of the document.
		/// </summary>
		public DocumentSettings Settings { get { return settings; } set { settings = value; } }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool HasSettings { get { return (Settings != null); } }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly DocumentProperties documentProperties;

		/// <summary>
		/// The <see cref="DocumentProperties"/> of the document.
		/// </summary>
		public DocumentProperties DocumentProperties { get { return documentProperties; } }
		#endregion

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		MailMerge mailMerge;

		/// <summary>
		/// The <see cref="MailMerge"/> used for merging documents.
		/// </summary>
		public MailMerge MailMerge { get { return mailMerge; } }

		/// <summary>
		/// The CustomMarkups defined in the document (this includes the OpenXML customXml tags).
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal readonly CustomMarkupStore CustomMarkups;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal ListItemCollection listItems;

		/// <summary>
		/// Calculates the <see cref="ListItemCollection"/>.
		/// </summary>
		public IEnumerable<ListItem> CalculateListItems()
		{
			// The public overload does not cache, so repeated calls recompute the items from the
			// current sections each time.
			return CalculateListItems(false);
		}

		/// <summary>
		/// Calculates the <see cref="ListItemCollection"/>.
		/// </summary>
		internal ListItemCollection CalculateListItems(bool cache)
		{
			// A fresh collection is built on every call, so callers never share or mutate a
			// previously returned result.
			var listItems = new ListItemCollection();

			// Every paragraph reached while walking the sections is added; non-paragraph elements
			// are skipped and the walk is never cut short.
			Transverse(Sections, e =>
			{
				var paragraph = e as Paragraph;
				if (paragraph != null)
					listItems.Add(paragraph);

				return TransverseAction.Continue;
			});

			// Only the internal overload with cache set to true replaces the stored listItems
			// field; the public overload leaves it untouched.
			if (cache)
				this.listItems = listItems;

			return listItems;
		}

		#region memento

		object tag;

		/// <summary>
		/// Tag holds arbitrary per-document state and is kept alongside ImportMap for the duration
		/// of an operation.
		/// </summary>
		internal object Tag { get { return tag; } set { tag = value; } }

		ImportMapping importMap;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal ImportMapping ImportMap { get { return importMap; } set { importMap = value; } }
		#endregion

		#region public methods

		#region load


		/// <summary>
		/// Loads a stream into a new <see cref="DocumentModel"/>.
		/// </summary>
		/// <param name="stream">Stream to load.</param>
		/// <param name="options">The <see cref="LoadOptions"/>.</param>
		/// <returns>A new <see cref="DocumentModel"/> that contains the loaded file.</returns>
		public static DocumentModel Load(Stream stream, LoadOptions options) { return InvokeLoad(stream, options); }
		/// <summary>
		/// Loads a file into a new <see cref="DocumentModel"/>.
		/// </summary>
		/// <param name="path">File to load.</param>
		/// <returns>A new <see cref="DocumentModel"/> that contains the loaded file.</returns>
		public static DocumentModel Load(string path) { return InvokeLoad(path, null); }
		/// <summary>
		/// Loads a file into a new <see cref="DocumentModel"/>.
		/// </summary>
		/// <param name="path">File to load.</param>
		/// <param name="options">The <see cref="LoadOptions"/>.</param>
		/// <returns>A new <see cref="DocumentModel"/> that contains the loaded file.</returns>
		public static DocumentModel Load(string path, LoadOptions options) { return InvokeLoad(path, options); }
		#endregion

		#region save
		/// <summary>
		/// Saves the <see cref="DocumentModel"/> using a specified stream and <see cref="SaveOptions"/>.
		/// </summary>
		/// <param name="stream">Destination stream.</param>
		/// <param name="options">A <see cref="SaveOptions"/>.</param>
		[ComVisible(false)]
		public void Save(Stream stream, SaveOptions options) { InvokeSave(stream, options); }
		/// <summary>
		/// Saves the <see cref="DocumentModel"/> using a specified file name and <see cref="SaveOptions"/>.
		/// </summary>
		/// <param name="path">A file name.</param>
		/// <param name="options">A <see cref="SaveOptions"/>.</param>
		[ComVisible(false)]
		public void Save(string path, SaveOptions options) { InvokeSave(path, options); }
		/// <summary>
		/// Saves the <see cref="DocumentModel"/> using a specified file name.
		/// </summary>
		/// <param name="path">A file name</param>
		[ComVisible(true)]
		public void Save(string path) { InvokeSave(path, null); }

		/// <summary>
		/// Saves the <see cref="DocumentModel"/> to the <see cref="XmlWriter"/> using <see cref="HtmlSaveOptions"/>.
		/// </summary>
		[ComVisible(false)]
		public void Save(XmlWriter writer, HtmlSaveOptions options) { InvokeSave(writer, options); }
		/// <summary>
		/// The response is typed as object so this assembly does not need a compile-time reference
		/// to a web response type.
		/// </summary>
		[ComVisible(false)]
		public void Save(object httpResponse, string fileName) { InvokeSave(httpResponse, fileName, null); }
		[ComVisible(false)]
		public void Save(object httpResponse, string fileName, SaveOptions options) { InvokeSave(httpResponse, fileName, options); }
		#endregion

		#region Printing

		/// <summary>
		/// Converts the document to an XpsDocument that can be previewed in WPF.
		/// </summary>
		/// <param name="options">Options that configure the rendering process.  Set to null for default options.</param>
		/// <returns>An object that WPF can display as a document view.</returns>
		public XpsDocument ConvertToXpsDocument(XpsSaveOptions options)
		{
			// The conversion stream is disposed as soon as the XpsDocument has been opened from
			// it, so the returned document must not depend on the stream staying open.
			using (var stream = InvokeConvertToXpsDocument(options))
				return InvokeOpenXpsDocument(stream);
		}

		/// <summary>
		/// Converts a <see cref="DocumentModel"/> into an <see cref="ImageSource"/>.
		/// </summary>
		public ImageSource ConvertToImageSource(ImageSaveOptions options)
		{
			return InvokeConvertToImageSource(options, this);
		}

		/// <summary>
		/// Prints the document, based on the <see cref="PrintOptions"/> defined in the document.
		/// </summary>
		public void Print() { Print( null); }

		/// <summary>
		/// Prints the document to the specific printer.
		/// </summary>
		public void Print(string printerName) { Print(printerName, null); }
		
		/// <summary>
		/// Prints the document to the specific printer.
		/// </summary>
		public void Print(string printerName, PrintOptions options)
		{
			// Printing is refused with FullVersionOnlyException unless the full version is active,
			// before any printer is contacted.
			if (!ExceptionHandler.IsFullVersion)
				throw new ExceptionHandler.FullVersionOnlyException("Print");

			RalsaLin.Office.Document.Printing.PrintHandler.Print(this, printerName, options);
		}

		/// <summary>
		/// Generates a <see cref="DocumentModelPaginator"/> to view each page in the document.
		/// </summary>
		public DocumentModelPaginator GetPaginator()
		{
			return GetPaginator(null);
		}
		/// <summary>
		/// Generates a <see cref="DocumentModelPaginator"/> to view each page in the document.
		/// </summary>
		public DocumentModelPaginator GetPaginator(PaginatorOptions options)
		{
			return InvokeGetPaginator(options);
		}
		#endregion

		#region cloning

		/// <summary>
		/// Cloning a document goes through the private copy constructor rather than the public one,
		/// whatever destination document is passed.
		/// </summary>
		internal override Element CreateCloneInstance(DocumentModel destinationDocument) { return new DocumentModel(this); }

		/// <summary>
		/// Creates a deep copy of the <see cref="DocumentModel"/>.
		/// </summary>
		/// <returns>A cloned <see cref="DocumentModel"/>.</returns>
		public DocumentModel Clone(bool cloneDescendants) { return (DocumentModel)Clone(cloneDescendants, this); }
		#endregion

		#region method IContentElement.GetContentTypes

		/// <summary>
		/// A document reports no allowed content types, so it cannot be placed as content inside
		/// another element.
		/// </summary>
		internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
		{
			yield break;
		}
		#endregion
		#region interface IContentElement

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		IEnumerable<ElementCollection> IContentElement.Content { get { yield break; } }
		#endregion

		#region import
		/// <summary>
		/// Imports an element from a source node.
		/// </summary>
		public T Import<T>(T sourceElement, bool importDescendants) where T : Element { return Import(sourceElement, importDescendants, null, null); }
		/// <summary>
		/// Imports an element from a source node.
		/// </summary>
		public T Import<T>(T sourceElement, bool importDescendants, bool useDestinationStyles) where T : Element { return Import(sourceElement, importDescendants, useDestinationStyles, null, null); }
		/// <summary>
		/// Imports an element from a source node.
		/// </summary>
		/// <param name="sourceElement"></param>
		/// <param name="importDescendants"></param>
		/// <param name="importMapping">A container for element association map.</param>
		public T Import<T>(T sourceElement, bool importDescendants, ImportMapping importMapping) where T : Element { return Import(sourceElement, importDescendants, importMapping, null); }
		#endregion

		#endregion

		internal override void Accept(IElementVisitor visitor) { visitor.Visit(this); }

		#region IFlyweightProvider<ParagraphFormatData> Members

		/// <summary>
		/// The document is the end of the resolution chain: it always resolves from its default
		/// paragraph data and always reports success.
		/// </summary>
		bool IResolver<ParagraphFormatData>.TryResolve<U>(External.Func<ParagraphFormatData, U> resolverFunc, out U value)
		{
			value = resolverFunc(defaultParagraphFormatData);
			return true;
		}


		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory
		{
			// Paragraph flyweights are shared through the document-wide format cache.
			get { return formatCache.Paragraph; }
		}


		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item
		{
			get { return defaultParagraphFormatData; }
			// Writing Item replaces the document default paragraph data directly, the same field
			// behind DefaultParagraphFormat.
			set { defaultParagraphFormatData = value; }
		}
		#endregion

		#region IFlyweightProvider<CharacterFormatData> Members

		/// <summary>
		/// The document is the end of the character resolution chain: it always resolves from its
		/// default character data and always succeeds.
		/// </summary>
		bool IResolver<CharacterFormatData>.TryResolve<U>(External.Func<CharacterFormatData, U> resolverFunc, out U value)
		{
			value = resolverFunc(defaultCharacterFormatData);
			return true;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
		{
			// Character flyweights are shared through the document-wide format cache.
			get { return formatCache.Character; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
		{
			get { return defaultCharacterFormatData; }
			// Writing Item replaces the document default character data directly, the same field
			// behind DefaultCharacterFormat and DefaultLanguage.
			set { defaultCharacterFormatData = value; }
		}
		#endregion

		#region IDocumentOrCollection Members

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		DocumentModel IDocumentOrCollection.Document
		{
			// The document acts as its own owning document.
			get { return this; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		ElementCollection IDocumentOrCollection.Collection
		{
			// The sections collection is the top-level collection under the document.
			get { return sections; }
		}
		#endregion
	}
}
