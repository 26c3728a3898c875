/*
 * Declares part of a document object model: load options with a table of leading-byte signatures,
 * a paginator and its pages, protection and settings objects, drawing metadata, the Inline and
 * DrawingElement bases, and a fill Brush. The only shared static state is
 * LoadOptions.formatSignatures, which is built once by the LoadOptions static constructor and read
 * by no other type here. Pages and their paginator point at each other: a page stores the
 * paginator it came from, and the paginator exposes its pages. Each type's static constructor
 * calls RuntimeSupport.ModuleInitializer.Initialize first and TypeInitializer.Initialize after it.
 * Most accessors and methods are marked NoInlining, which keeps the JIT from folding them into
 * their callers.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Abstract base for format-specific load options. The constructor is internal, so only types
	/// in this assembly can derive from it, and each derived type must supply Load, which turns a
	/// stream and its path into a DocumentModel.
	/// </summary>
	public abstract class LoadOptions
	{
		/// <summary>
		/// DebuggerBrowsable Never hides this field from debugger variable windows. It is static,
		/// so one table serves every instance, and only the static constructor assigns it; if that
		/// constructor returns early the field keeps its null default.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static External.Tuple<LoadOptions, byte[]>[] formatSignatures;
		private bool preserveUnsupportedFeatures;

		/// <summary>
		/// Abstract and internal, so loading is reached only from code inside the assembly, and
		/// every concrete options type must provide its own reader for the stream.
		/// </summary>
		internal abstract DocumentModel Load(System.IO.Stream stream, string path);

		public bool PreserveUnsupportedFeatures
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return true; }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			set { }
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal LoadOptions()
		{
		}

		/// <summary>
		/// The six static Default properties each have the type of one format's options class. The
		/// static constructor reads DocxDefault, DocDefault, RtfDefault and HtmlDefault while it
		/// builds the signature table; PdfDefault and TxtDefault get no entry in it.
		/// </summary>
		public static DocxLoadOptions DocxDefault
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(DocxLoadOptions); }
		}

		public static DocLoadOptions DocDefault
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(DocLoadOptions); }
		}

		public static HtmlLoadOptions HtmlDefault
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(HtmlLoadOptions); }
		}

		public static RtfLoadOptions RtfDefault
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(RtfLoadOptions); }
		}

		public static PdfLoadOptions PdfDefault
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(PdfLoadOptions); }
		}

		public static TxtLoadOptions TxtDefault
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(TxtLoadOptions); }
		}

		/// <summary>
		/// Virtual, so each format can report whether its reader needs a stream that supports
		/// seeking; DocLoadOptions overrides it.
		/// </summary>
		internal virtual bool MustBeSeekableStream
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return true; }
		}

		/// <summary>
		/// Internal static entry point that takes only a path; FromFileSignature below is the
		/// private helper that also takes a defaultOptions argument.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal static LoadOptions FromFilePath(string path)
		{
			return default(LoadOptions);
		}

		/// <summary>
		/// Private and static, so it can be called only from within LoadOptions; the defaultOptions
		/// parameter is the options object the caller supplies alongside the path.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private static LoadOptions FromFileSignature(string path, LoadOptions defaultOptions)
		{
			return default(LoadOptions);
		}

		/// <summary>
		/// Takes a header and one signature. The table's signatures run from 4 to 8 bytes, so a
		/// header must hold at least 8 bytes before the longest entries can be compared against it
		/// in full.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private static bool CheckFileSignature(byte[] fileHeader, byte[] signature)
		{
			return true;
		}

		/// <summary>
		/// The runtime runs this once, before the first access to a static member of LoadOptions or
		/// the first instance is created. ModuleInitializer.Initialize always runs first, and then
		/// ShouldSkip, given the constant 3932, decides whether the rest runs.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		static LoadOptions()
		{
			RuntimeSupport.ModuleInitializer.Initialize();

			// When ShouldSkip returns true the constructor exits here. TypeInitializer and
			// ResourceInitializer are then not called, and formatSignatures stays null.
			if (RuntimeSupport.ModuleInitializer.ShouldSkip(3932))
				return;

			// Type initialization and resource initialization run only after the skip check and
			// before the table is built, in that order.
			RuntimeSupport.TypeInitializer.Initialize();
			RuntimeSupport.ResourceInitializer.Initialize();
			
			// Six entries in fixed order: DocxDefault, DocDefault and RtfDefault get one prefix
			// each, and HtmlDefault gets three, of 8, 5 and 5 bytes. The first three prefixes each
			// start with a different byte. The three HtmlDefault prefixes all start with 0x3C but
			// differ in their second byte. So no prefix begins another, and a scan in order cannot
			// let an earlier entry shadow a later one. For example, a header starting 0x3C 0x68
			// can match only the fifth entry.
			formatSignatures =
				new[]
				{
					new External.Tuple<LoadOptions, byte[]>(
						item1: DocxDefault,
						item2: new byte[] { 0x50, 0x4B, 0x03, 0x04 }),
					new External.Tuple<LoadOptions, byte[]>(
						item1: DocDefault,
						item2: new byte[] { 0xD0, 0xCF, 0x11, 0xE0, 0xA1, 0xB1, 0x1A, 0xE1 }),
					new External.Tuple<LoadOptions, byte[]>(
						item1: RtfDefault,
						item2: new byte[] { 0x7B, 0x5C, 0x72, 0x74, 0x66, 0x31 }),
					new External.Tuple<LoadOptions, byte[]>(
						item1: HtmlDefault,
						item2: new byte[] { 0x3C, 0x21, 0x64, 0x6F, 0x63, 0x74, 0x79, 0x70 }),
					new External.Tuple<LoadOptions, byte[]>(
						item1: HtmlDefault,
						item2: new byte[] { 0x3C, 0x68, 0x74, 0x6D, 0x6C }),
					new External.Tuple<LoadOptions, byte[]>(
						item1: HtmlDefault,
						item2: new byte[] { 0x3C, 0x62, 0x6F, 0x64, 0x79 }),
				};
		}
	}

	/// <summary>
	/// Sealed concrete options for one format. Unlike the base class, its constructor is public, so
	/// callers can create their own instance.
	/// </summary>
	public sealed class DocLoadOptions : LoadOptions
	{
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public DocLoadOptions()
		{
		}

		internal override bool MustBeSeekableStream
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return true; }
		}

		/// <summary>
		/// Implements the abstract Load for this format. It stays internal like the base member, so
		/// outside callers reach it only through assembly code.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal override DocumentModel Load(System.IO.Stream stream, string path)
		{
			return default(DocumentModel);
		}

		/// <summary>
		/// Creating a DocLoadOptions triggers this constructor first, and the LoadOptions static
		/// constructor runs once the base instance constructor is reached. Unlike the base, this
		/// constructor has no skip check.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		static DocLoadOptions()
		{
			RuntimeSupport.ModuleInitializer.Initialize();
			RuntimeSupport.TypeInitializer.Initialize();
		}
	}

	/// <summary>
	/// One page of a paginated document. The constructor is internal and receives the page's index
	/// and the paginator that owns it, so pages are created only inside the assembly.
	/// </summary>
	public sealed class DocumentModelPage
	{
		/// <summary>
		/// index and paginator are readonly, so they can be assigned only during construction, and
		/// a page never moves to another position or another paginator.
		/// </summary>
		private readonly int index;
		private readonly DocumentModelPaginator paginator;
		/// <summary>
		/// width, height and pageContent are writable fields, but their public properties have only
		/// getters, so code outside this class cannot change them.
		/// </summary>
		private double width;
		private double height;
		private System.Windows.FrameworkElement pageContent;

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal DocumentModelPage(int index, DocumentModelPaginator paginator)
		{
		}

		public double Width
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(double); }
		}

		public double Height
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(double); }
		}

		public System.Windows.FrameworkElement PageContent
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(System.Windows.FrameworkElement); }
		}

		/// <summary>
		/// There are three Save overloads: a stream with options, a path with options, and a path
		/// alone without options.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public void Save(System.IO.Stream stream, SaveOptions options)
		{
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public void Save(string path, SaveOptions options)
		{
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public void Save(string path)
		{
		}

		/// <summary>
		/// Returns a WPF DocumentPage. The method is internal, so only code in the assembly can
		/// request one.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal System.Windows.Documents.DocumentPage CreatePage()
		{
			return default(System.Windows.Documents.DocumentPage);
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		static DocumentModelPage()
		{
			RuntimeSupport.ModuleInitializer.Initialize();
			RuntimeSupport.TypeInitializer.Initialize();
		}
	}

	/// <summary>
	/// Built from a DocumentModel and PaginatorOptions through an internal constructor, so callers
	/// get an instance only from assembly code. The pages it exposes each keep a reference back to
	/// it.
	/// </summary>
	public sealed class DocumentModelPaginator
	{
		/// <summary>
		/// Both renderer fields are internal and readonly. Other types in the assembly can read
		/// them, but they are fixed once the constructor finishes.
		/// </summary>
		internal readonly External.Rendering.PdfDocumentRenderer pdfRenderer;
		internal readonly External.Rendering.Extensions.DocumentPaginator internalPaginator;
		private System.Collections.ObjectModel.ReadOnlyCollection<DocumentModelPage> pages;

		/// <summary>
		/// Exposed as a ReadOnlyCollection, so callers cannot add or remove pages through it. The
		/// private setter means only this class can replace the whole collection.
		/// </summary>
		public System.Collections.ObjectModel.ReadOnlyCollection<DocumentModelPage> Pages
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(System.Collections.ObjectModel.ReadOnlyCollection<DocumentModelPage>); }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			private set { }
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal DocumentModelPaginator(DocumentModel document, PaginatorOptions options)
		{
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		static DocumentModelPaginator()
		{
			RuntimeSupport.ModuleInitializer.Initialize();
			RuntimeSupport.TypeInitializer.Initialize();
		}
	}

	/// <summary>
	/// Holds editing-restriction flags together with an optional Password record. The constructor
	/// and Clone are internal, so instances and copies come only from assembly code.
	/// </summary>
	public sealed class DocumentProtection
	{
		#region Nested types
		/// <summary>
		/// Enumerable as name/value string pairs and indexable by name. Its only field is a
		/// string-to-string dictionary, which matches the element type it enumerates.
		/// </summary>
		internal sealed class Password : System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<string, string>>, System.Collections.IEnumerable
		{
			/// <summary>
			/// readonly fixes the dictionary reference after construction, but entries in it can
			/// still be added, changed or removed.
			/// </summary>
			private readonly System.Collections.Generic.Dictionary<string, string> attributes;

			public int CryptSpinCount
			{
				[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
				get { return default(int); }
				[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
				set { }
			}

			public string Salt
			{
				[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
				get { return default(string); }
				[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
				set { }
			}

			public string Hash
			{
				[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
				get { return default(string); }
				[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
				set { }
			}

			public string this[string name]
			{
				[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
				get { return default(string); }
				[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
				set { }
			}

			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			public System.Collections.Generic.IEnumerator<System.Collections.Generic.KeyValuePair<string, string>> GetEnumerator()
			{
				return default(System.Collections.Generic.IEnumerator<System.Collections.Generic.KeyValuePair<string, string>>);
			}

			/// <summary>
			/// Explicit implementation of the non-generic IEnumerable.GetEnumerator, reached only
			/// through an IEnumerable reference. foreach and LINQ over a Password bind to the
			/// generic method above.
			/// </summary>
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return default(System.Collections.IEnumerator);
			}

			/// <summary>
			/// Takes the plain password string. DocumentProtection has a public SetPassword of its
			/// own and keeps a Password instance in passwordData.
			/// </summary>
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			public void SetPassword(string password)
			{
			}

			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			public Password Clone()
			{
				return default(Password);
			}

			/// <summary>
			/// The constructor is public, but the class itself is internal, so a Password can still
			/// be created only inside the assembly.
			/// </summary>
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			public Password()
			{
			}

			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			static Password()
			{
				RuntimeSupport.ModuleInitializer.Initialize();
				RuntimeSupport.TypeInitializer.Initialize();
			}
		}
		#endregion

		/// <summary>
		/// These fields back the public and internal properties below. passwordData holds the
		/// nested Password record, which is exposed internally as PasswordData.
		/// </summary>
		private bool limitFormatting;
		private bool enforceEditingRestriction;
		private EditingRestrictionType editingRestriction;
		private Password passwordData;

		public bool LimitFormatting
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return true; }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			set { }
		}

		public bool EnforceEditingRestriction
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return true; }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			set { }
		}

		public EditingRestrictionType EditingRestriction
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(EditingRestrictionType); }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			set { }
		}

		internal Password PasswordData
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(Password); }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			set { }
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal DocumentProtection()
		{
		}

		/// <summary>
		/// HasPassword and HasData have getters only and no fields of their own, so callers cannot
		/// assign them directly.
		/// </summary>
		public bool HasPassword
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return true; }
		}

		/// <summary>
		/// DebuggerBrowsable Never also works on properties, and it keeps HasData out of debugger
		/// variable windows.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		internal bool HasData
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return true; }
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public void SetPassword(string password)
		{
		}

		/// <summary>
		/// Takes the restriction type and the password in one call, whereas StopProtection takes no
		/// arguments.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public void StartEnforcingProtection(EditingRestrictionType editingRestriction, string password)
		{
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public void StopProtection()
		{
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal DocumentProtection Clone()
		{
			return default(DocumentProtection);
		}

		/// <summary>
		/// Overrides Object.ToString, so string formatting and debugger displays use this text for
		/// the object.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public override string ToString()
		{
			return default(string);
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		static DocumentProtection()
		{
			RuntimeSupport.ModuleInitializer.Initialize();
			RuntimeSupport.TypeInitializer.Initialize();
		}
	}

	/// <summary>
	/// Document-wide settings. The constructor is public, so callers can create a standalone
	/// instance, while Clone stays internal.
	/// </summary>
	public sealed class DocumentSettings
	{
		/// <summary>
		/// Hidden from debugger variable windows. The public DefaultTabStop property is the way to
		/// this value.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private double defaultTabStop;
		private string attachedTemplate;
		private bool formFieldShading;
		private bool gutterAtTop;

		public string AttachedTemplate
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(string); }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			set { }
		}

		public double DefaultTabStop
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(double); }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			set { }
		}

		/// <summary>
		/// FormFieldShading and GutterAtTop are internal and hidden from the debugger, so only
		/// assembly code, not the public API, reads or sets them.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		internal bool FormFieldShading
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return true; }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			set { }
		}

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		internal bool GutterAtTop
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return true; }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			set { }
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public DocumentSettings()
		{
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal DocumentSettings Clone()
		{
			return default(DocumentSettings);
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		static DocumentSettings()
		{
			RuntimeSupport.ModuleInitializer.Initialize();
			RuntimeSupport.TypeInitializer.Initialize();
		}
	}
}
namespace RalsaLin.Office.Document.Drawing
{
	using System;
	using System.Collections.Generic;
	using System.Diagnostics;

	/// <summary>
	/// Descriptive data for a drawing: a public Description plus internal Title and Hidden members.
	/// The constructor is internal, so instances come from assembly code, and IsEmpty and Clone
	/// serve that code.
	/// </summary>
	public sealed class DrawingMetadata
	{
		private string description;
		private string title;
		private bool hidden;

		public string Description
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(string); }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			set { }
		}

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		internal string Title
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(string); }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			set { }
		}

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		internal bool Hidden
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return true; }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			set { }
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal DrawingMetadata()
		{
		}

		/// <summary>
		/// IsEmpty has only a getter, so callers can read it but never assign it.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		internal bool IsEmpty
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return true; }
		}

		/// <summary>
		/// Internal Clone, so only assembly code can copy metadata. DrawingElement exposes the
		/// metadata through a property with an internal setter.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal DrawingMetadata Clone()
		{
			return default(DrawingMetadata);
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public override string ToString()
		{
			return default(string);
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		static DrawingMetadata()
		{
			RuntimeSupport.ModuleInitializer.Initialize();
			RuntimeSupport.TypeInitializer.Initialize();
		}
	}
}
namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Abstract inline element that derives from Element. Its internal constructor takes the owning
	/// DocumentModel, so only assembly types can derive from it and every inline is created for a
	/// given document.
	/// </summary>
	public abstract class Inline : Element
	{
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal Inline(DocumentModel document)
		{
		}

		/// <summary>
		/// Readable by anyone but set only inside the assembly, so code there decides which
		/// collection an inline belongs to. It is also hidden from debugger variable windows.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		public InlineCollection ParentCollection
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(InlineCollection); }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			internal set { }
		}

		/// <summary>
		/// Not virtual. The cloneDescendants flag is passed by the caller, and derived types that
		/// declare a method with the same signature hide this one rather than override it.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public Inline Clone(bool cloneDescendants)
		{
			return default(Inline);
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		static Inline()
		{
			RuntimeSupport.ModuleInitializer.Initialize();
			RuntimeSupport.TypeInitializer.Initialize();
		}
	}
}
namespace RalsaLin.Office.Document.Drawing
{
	/// <summary>
	/// Abstract drawing element in the inline hierarchy. On top of Inline it adds a Layout,
	/// DrawingMetadata and an internal tag object.
	/// </summary>
	public abstract class DrawingElement : Inline
	{
		#region Fields
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private Layout layout;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private DrawingMetadata metadata;
		/// <summary>
		/// An untyped internal slot: any object can be stored here, so code reading Tag has to cast
		/// the value back to its own type.
		/// </summary>
		private object tag;
		#endregion 

		internal object Tag
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(object); }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			set { }
		}

		public Layout Layout
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(Layout); }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			set { }
		}

		/// <summary>
		/// Metadata can be read publicly, but only assembly code can replace it.
		/// </summary>
		public DrawingMetadata Metadata
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(DrawingMetadata); }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			internal set { }
		}

		/// <summary>
		/// HasMetadata has only a getter and is hidden from the debugger, so it cannot be assigned.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		internal bool HasMetadata
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return true; }
		}

		/// <summary>
		/// Same signature as Inline.Clone but without new or override, so it hides the base method.
		/// A call through an Inline reference runs Inline.Clone, and only a reference typed as
		/// DrawingElement reaches this one.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public DrawingElement Clone(bool cloneDescendants)
		{
			return default(DrawingElement);
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		static DrawingElement()
		{
			RuntimeSupport.ModuleInitializer.Initialize();
			RuntimeSupport.TypeInitializer.Initialize();
		}
	}
}
namespace RalsaLin.Office.Document.Drawing
{
	using System;
	using System.Collections.Generic;
	using System.Diagnostics;

	/// <summary>
	/// Fill description for an element implementing IFillableElement. The class is public, but its
	/// constructor is internal, so only assembly code can create or derive brushes. Each brush
	/// records its BrushType and its parent element.
	/// </summary>
	public class Brush
	{
		#region Fields
		private BrushType brushType;
		private IFillableElement parent;
		#endregion Fields

		#region Constructors
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal Brush(BrushType brushType)
		{
		}
		#endregion Constructors

		#region Internal properties
		/// <summary>
		/// The setter is private, so the BrushType given to the constructor can change only from
		/// code inside Brush itself.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		internal BrushType BrushType
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(BrushType); }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			private set { }
		}

		/// <summary>
		/// Parent has an internal setter, so assembly code attaches or detaches the element that
		/// owns this brush.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		internal IFillableElement Parent
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(IFillableElement); }
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			set { }
		}
		#endregion

		#region Public + Internal properties
		/// <summary>
		/// Virtual and get-only, so a derived brush can report its own primary color.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		internal virtual Color PrimaryColor
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return default(Color); }
		}

		public bool IsEmpty
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
			get { return true; }
		}
		#endregion Public + Internal properties

		#region Public methods
		/// <summary>
		/// Return types differ: SetSolid gives back a SolidColorBrush, while SetEmpty and
		/// SetDefault give back a plain Brush, so only SetSolid hands callers the more specific
		/// type.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public SolidColorBrush SetSolid(Color color)
		{
			return default(SolidColorBrush);
		}
		#endregion Public methods

		#region Public + Internal methods
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public Brush SetEmpty()
		{
			return default(Brush);
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public Brush SetDefault()
		{
			return default(Brush);
		}

		/// <summary>
		/// Internal and virtual, so a derived brush can supply its own copy logic, and only
		/// assembly code can call it.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal virtual Brush Clone()
		{
			return default(Brush);
		}

		/// <summary>
		/// ToString is a sealed override, so derived brushes cannot replace it. ToStringCore below
		/// is the protected virtual member they can override instead.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public sealed override string ToString()
		{
			return default(string);
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		protected virtual string ToStringCore()
		{
			return default(string);
		}
		#endregion Public + Internal methods

		/// <summary>
		/// Like every other type here, it runs ModuleInitializer.Initialize and then
		/// TypeInitializer.Initialize once, before the first use of Brush.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		static Brush()
		{
			RuntimeSupport.ModuleInitializer.Initialize();
			RuntimeSupport.TypeInitializer.Initialize();
		}
	}
}
