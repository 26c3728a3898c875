/*
 * Wraps a PDF font descriptor dictionary in a typed overlay. Each property reads or writes one
 * entry of that dictionary, described by a static entry info built in the static constructor, and
 * the object keeps no state beyond the dictionary it is attached to. Instances come from Create,
 * from the cloning overload, or from the factory registered with PdfBasicCollection, and each
 * links itself to its dictionary through AttachedObject. ToFace turns the descriptor into a font
 * face by trying, in order, a standard font, a typeface from an embedded font program, and a face
 * resolved from the name and style entries. The IFontDescriptor members expose the same entries
 * with defaults filled in and metrics divided by 1000.
 */
using System;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Text;
using RalsaLin.Office.Drawing.Text.Fonts;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Text;

namespace RalsaLin.Office.Pdf.Content.Text
{
	/// <summary>
	/// Provides PDF font descriptor overlay.
	/// </summary>
	sealed class PdfFontDescriptor : PdfObject, IFontDescriptor
	{
		#region Methods (creation)

		/// <summary>
		/// Creates the font descriptor itself.
		/// </summary>
		/// <returns>The font descriptor.</returns>
		internal static PdfFontDescriptor Create()
		{
			// A new dictionary starts with no entries, so Initialize is called to write the Type
			// entry before the descriptor is returned.
			var fontDescriptor = new PdfFontDescriptor(PdfDictionary.Create());
			fontDescriptor.Initialize();
			return fontDescriptor;
		}

		/// <summary>
		/// Creates a clone of the source font descriptor.
		/// </summary>
		/// <param name="source">Source font descriptor.</param>
		/// <returns>The cloned font descriptor.</returns>
		internal static PdfFontDescriptor Create(PdfFontDescriptor source)
		{
			// The cloned dictionary is wrapped in a new indirect object and then overlaid.
			// Initialize isn't called here, so the Type entry is the one copied from the source
			// dictionary.
			var dictionary = source.Dictionary.Clone(true);
			PdfIndirectObject.Create(dictionary);
			return new PdfFontDescriptor(dictionary);
		}

		#endregion
		#region Constructors (static)

		/// <summary>
		/// Initializes static members of the <see cref="PdfFontDescriptor"/> class.
		/// </summary>
		static PdfFontDescriptor()
		{
			// Each entry info pairs a key, taken from the matching property name, with its value
			// type, a PDF version and whether the entry is required. Only FontName, Flags and
			// ItalicAngle are marked required; the rest are optional.
			FontNameEntryInfo = new PdfDictionaryEntryInfo(nameof(FontName), PdfValueTypes.Name, 289,
				PdfVersion.PDF_1_0, PdfValueOptions.Required);
			FontFamilyEntryInfo = new PdfDictionaryEntryInfo(nameof(FontFamily), PdfValueTypes.String, 289,
				PdfVersion.PDF_1_0, PdfValueOptions.Optional);
			FontStretchEntryInfo = new PdfDictionaryEntryInfo(nameof(FontStretch), PdfValueTypes.Name, 290,
				PdfVersion.PDF_1_0, PdfValueOptions.Optional);
			FontWeightEntryInfo = new PdfDictionaryEntryInfo(nameof(FontWeight), PdfValueTypes.Number, 290,
				PdfVersion.PDF_1_0, PdfValueOptions.Optional);
			FlagsEntryInfo = new PdfDictionaryEntryInfo(nameof(Flags), PdfValueTypes.Number, 290, PdfVersion.PDF_1_0,
				PdfValueOptions.Required);
			FontBBoxEntryInfo = new PdfDictionaryEntryInfo(nameof(FontBBox), PdfValueTypes.Array, 290, PdfVersion.PDF_1_0,
				PdfValueOptions.Optional);
			ItalicAngleEntryInfo = new PdfDictionaryEntryInfo(nameof(ItalicAngle), PdfValueTypes.Number, 290,
				PdfVersion.PDF_1_0, PdfValueOptions.Required);
			AscentEntryInfo = new PdfDictionaryEntryInfo(nameof(Ascent), PdfValueTypes.Number, 290, PdfVersion.PDF_1_0,
				PdfValueOptions.Optional);
			DescentEntryInfo = new PdfDictionaryEntryInfo(nameof(Descent), PdfValueTypes.Number, 290, PdfVersion.PDF_1_0,
				PdfValueOptions.Optional);
			LeadingEntryInfo = new PdfDictionaryEntryInfo(nameof(Leading), PdfValueTypes.Number, 290, PdfVersion.PDF_1_0,
				PdfValueOptions.Optional);
			CapHeightEntryInfo = new PdfDictionaryEntryInfo(nameof(CapHeight), PdfValueTypes.Number, 290,
				PdfVersion.PDF_1_0, PdfValueOptions.Optional);
			XHeightEntryInfo = new PdfDictionaryEntryInfo(nameof(XHeight), PdfValueTypes.Number, 290, PdfVersion.PDF_1_0,
				PdfValueOptions.Optional);
			StemVEntryInfo = new PdfDictionaryEntryInfo(nameof(StemV), PdfValueTypes.Number, 290, PdfVersion.PDF_1_0,
				PdfValueOptions.Optional);
			// StemH and CharSet spell their keys as literals, while the others use nameof. Either
			// way, the key text has to match the PDF entry name exactly.
			StemHEntryInfo = new PdfDictionaryEntryInfo("StemH", PdfValueTypes.Number, 290, PdfVersion.PDF_1_0,
				PdfValueOptions.Optional);
			AvgWidthEntryInfo = new PdfDictionaryEntryInfo(nameof(AvgWidth), PdfValueTypes.Number, 291, PdfVersion.PDF_1_0,
				PdfValueOptions.Optional);
			MaxWidthEntryInfo = new PdfDictionaryEntryInfo(nameof(MaxWidth), PdfValueTypes.Number, 291, PdfVersion.PDF_1_0,
				PdfValueOptions.Optional);
			MissingWidthEntryInfo = new PdfDictionaryEntryInfo(nameof(MissingWidth), PdfValueTypes.Number, 291,
				PdfVersion.PDF_1_0, PdfValueOptions.Optional);
			FontFileEntryInfo = new PdfDictionaryEntryInfo(nameof(FontFile), PdfValueTypes.Stream, 291,
				PdfVersion.PDF_1_0, PdfValueOptions.Optional);
			FontFile2EntryInfo = new PdfDictionaryEntryInfo(nameof(FontFile2), PdfValueTypes.Stream, 291,
				PdfVersion.PDF_1_0, PdfValueOptions.Optional);
			FontFile3EntryInfo = new PdfDictionaryEntryInfo(nameof(FontFile3), PdfValueTypes.Stream, 291,
				PdfVersion.PDF_1_0, PdfValueOptions.Optional);
			CharSetEntryInfo = new PdfDictionaryEntryInfo("CharSet", PdfValueTypes.String, 291,
				PdfVersion.PDF_1_0, PdfValueOptions.Optional);

			// Registers with PdfBasicCollection a factory that wraps a given dictionary in a new
			// PdfFontDescriptor. As part of the static constructor, this runs once, before the
			// class is first used.
			PdfBasicCollection.RegisterAttachedObjectFactory(
				PdfObjectFactory.FromDictionary(dictionary => new PdfFontDescriptor(dictionary)));
		}

		#endregion
		#region Constructors (instance)

		/// <summary>
		/// Initializes a new instance of the <see cref="PdfFontDescriptor"/> class.
		/// </summary>
		/// <param name="dictionary">Parent dictionary.</param>
		private PdfFontDescriptor(PdfDictionary dictionary)
		{
			// The overlay keeps the dictionary in this field and reads every value through it.
			// AttachedObject links the dictionary back to this overlay instance.
			this.dictionary = dictionary;
			this.dictionary.AttachedObject = this;
		}

		#endregion

		#region Methods (instance, initializing)

		/// <summary>
		/// Initializes the object.
		/// </summary>
		internal override void Initialize()
		{
			// Within this class, only the parameterless Create calls this, and it does so on a new
			// empty dictionary.
			Type = PdfObjectType.FontDescriptor;
		}

		#endregion
		#region Properties (instance)

		/// <summary>
		/// Gets the parent collection.
		/// </summary>
		internal override PdfBasicCollection Source => dictionary;

		/// <summary>
		/// Gets a value indicating the PDF object type.
		/// </summary>
		internal override PdfObjectType Type
		{
			get => this.GetTypeValue(true, PdfObjectType.FontDescriptor);
			set => this.SetTypeValue(value, true, PdfObjectType.FontDescriptor);
		}

		internal override PdfDictionary Dictionary => dictionary;

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		internal PdfFontName FontName
		{
			// The name is read as a PdfName and wrapped in PdfFontName. The setter stores the
			// wrapped name's ValueOrNull.
			get => new PdfFontName(dictionary.GetValue<PdfName>(FontNameEntryInfo));
			set => dictionary[FontNameEntryInfo] = value.ValueOrNull;
		}

		public string FontFamily
		{
			// The string is decoded and encoded with the byte encoding in both directions. A null
			// value writes null rather than an empty string.
			get => dictionary.GetValue<PdfString>(FontFamilyEntryInfo)?.ToString(PdfEncoding.Byte);
			internal set =>
				dictionary[FontFamilyEntryInfo] = value != null ? PdfString.Create(value, PdfEncoding.Byte) : null;
		}

		public PdfFontStretch? FontStretch
		{
			// Stretch is kept as a PDF name: PdfEnum maps the enum value to its name on write and
			// maps the name back on read.
			get => PdfEnum.GetEnum<PdfFontStretch>(dictionary.GetValue<PdfName>(FontStretchEntryInfo));
			internal set =>
				dictionary[FontStretchEntryInfo] = value.HasValue ? PdfEnum.GetName(value.Value) : null;
		}

		public PdfFontWeight? FontWeight
		{
			// Weight is stored as an integer and cast straight to the enum, so a stored number
			// with no matching member still comes back as that numeric value.
			get => (PdfFontWeight?) dictionary.GetValue<PdfInteger>(FontWeightEntryInfo)?.Value;
			internal set => dictionary[FontWeightEntryInfo] = PdfInteger.Create((int?) value);
		}

		public PdfFontDescriptorFlags Flags
		{
			// Flags is a required entry and is read with no null check, then cast to the flags
			// enum. Bit tests on it go through Is and IsSymbolic further down.
			get => (PdfFontDescriptorFlags) dictionary.GetValue<PdfInteger>(FlagsEntryInfo).Value;
			internal set => dictionary[FlagsEntryInfo] = PdfInteger.Create((int) value);
		}

		public PdfRectangle FontBBox
		{
			// The bounding box array is exposed through an attached PdfRectangle overlay. The
			// setter stores the rectangle's own source array, passed through AsSettable.
			get => dictionary.GetValue<PdfArray>(FontBBoxEntryInfo)?.GetOrCreateAttachedObject<PdfRectangle>();
			internal set => dictionary[FontBBoxEntryInfo] = value?.Source.AsSettable();
		}

		public double ItalicAngle
		{
			// ItalicAngle is required, so, like Flags, it has no default for a missing entry.
			get => dictionary.GetValue<PdfNumber>(ItalicAngleEntryInfo).Value;
			internal set => dictionary[ItalicAngleEntryInfo] = PdfNumber.Create(value);
		}

		public double? Ascent
		{
			get => dictionary.GetValue<PdfNumber>(AscentEntryInfo)?.Value;
			internal set => dictionary[AscentEntryInfo] = PdfNumber.Create(value);
		}

		public double? Descent
		{
			get => dictionary.GetValue<PdfNumber>(DescentEntryInfo)?.Value;
			internal set => dictionary[DescentEntryInfo] = PdfNumber.Create(value);
		}

		public double Leading
		{
			// Leading, XHeight, StemH, AvgWidth, MaxWidth and MissingWidth treat zero and absence
			// the same way: the getter returns 0 when the entry is missing, and the setter writes
			// null for 0. Setting Leading to 0 and reading it back gives 0 in both cases.
			get => dictionary.GetValue<PdfNumber>(LeadingEntryInfo)?.Value ?? 0;
			internal set => dictionary[LeadingEntryInfo] = value != 0 ? PdfNumber.Create(value) : null;
		}

		public double? CapHeight
		{
			get => dictionary.GetValue<PdfNumber>(CapHeightEntryInfo)?.Value;
			internal set => dictionary[CapHeightEntryInfo] = PdfNumber.Create(value);
		}

		public double XHeight
		{
			get => dictionary.GetValue<PdfNumber>(XHeightEntryInfo)?.Value ?? 0;
			internal set => dictionary[XHeightEntryInfo] = value != 0 ? PdfNumber.Create(value) : null;
		}

		public double? StemV
		{
			get => dictionary.GetValue<PdfNumber>(StemVEntryInfo)?.Value;
			internal set => dictionary[StemVEntryInfo] = PdfNumber.Create(value);
		}

		public double StemH
		{
			get => dictionary.GetValue<PdfNumber>(StemHEntryInfo)?.Value ?? 0;
			internal set => dictionary[StemHEntryInfo] = value != 0 ? PdfNumber.Create(value) : null;
		}

		public double AvgWidth
		{
			get => dictionary.GetValue<PdfNumber>(AvgWidthEntryInfo)?.Value ?? 0;
			internal set => dictionary[AvgWidthEntryInfo] = value != 0 ? PdfNumber.Create(value) : null;
		}

		public double MaxWidth
		{
			get => dictionary.GetValue<PdfNumber>(MaxWidthEntryInfo)?.Value ?? 0;
			internal set => dictionary[MaxWidthEntryInfo] = value != 0 ? PdfNumber.Create(value) : null;
		}

		public double MissingWidth
		{
			get => dictionary.GetValue<PdfNumber>(MissingWidthEntryInfo)?.Value ?? 0;
			internal set => dictionary[MissingWidthEntryInfo] = value != 0 ? PdfNumber.Create(value) : null;
		}

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		internal PdfEmbeddedFontProgram FontFile
		{
			// The entry is cast to a stream, and the font program overlay is taken from, or
			// created on, that stream's dictionary. The setter goes the other way and stores the
			// stream that owns the program's dictionary.
			get => ((PdfStream) dictionary[FontFileEntryInfo])?.Dictionary.GetOrCreateAttachedObject<PdfEmbeddedFontProgram>();
			set => dictionary[FontFileEntryInfo] = value?.Dictionary.ParentStream;
		}

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		internal PdfEmbeddedFontProgram FontFile2
		{
			// Same pattern as FontFile, for the FontFile2 key.
			get => ((PdfStream) dictionary[FontFile2EntryInfo])?.Dictionary.GetOrCreateAttachedObject<PdfEmbeddedFontProgram>();
			set => dictionary[FontFile2EntryInfo] = value?.Dictionary.ParentStream;
		}

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		internal PdfEmbeddedFontProgram FontFile3
		{
			// Same pattern as FontFile, for the FontFile3 key.
			get => ((PdfStream) dictionary[FontFile3EntryInfo])?.Dictionary.GetOrCreateAttachedObject<PdfEmbeddedFontProgram>();
			set => dictionary[FontFile3EntryInfo] = value?.Dictionary.ParentStream;
		}

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		internal string CharSet
		{
			get => dictionary.GetValue<PdfString>(CharSetEntryInfo)?.ToString(PdfEncoding.Byte);
			set => dictionary[CharSetEntryInfo] = value != null ? PdfString.Create(value, PdfEncoding.Byte) : null;
		}

		#endregion

		#region Methods (internal)

		internal PdfFontFace ToFace(StyleSimulations styleSimulations, bool fromEmbeddedFontProgram)
		{
			// The subset prefix is dropped first, so a subsetted font can still match a standard
			// name or be resolved by its base name.
			var fontName = FontName.WithoutSubsetPrefix;
			var standardFontName = fontName.Standard;
			// A standard font face is used only when the name maps to a standard font and none of
			// the three font file keys is present. The check uses ContainsKey, so the mere
			// presence of a key skips this branch, whatever value it holds.
			if (standardFontName != default(PdfStandardFontName) &&
				!dictionary.ContainsKey(FontFileEntryInfo.Key) &&
				!dictionary.ContainsKey(FontFile2EntryInfo.Key) &&
				!dictionary.ContainsKey(FontFile3EntryInfo.Key))
			{
				return PdfFonts.GetStandardFontFace(PdfEnum.GetName(standardFontName).ToString());
			}

			// With fromEmbeddedFontProgram set, FontFile2 is tried first, and FontFile3 is used
			// only if its subtype is OpenType. FontFile is never consulted here. For example, a
			// FontFile3 program of another subtype is discarded, and the code falls through to
			// name resolution.
			if (fromEmbeddedFontProgram)
			{
				var embeddedFontProgram = FontFile2;
				if (embeddedFontProgram == null)
				{
					embeddedFontProgram = FontFile3;
					if (embeddedFontProgram?.Subtype != PdfObjectType.OpenType)
					{
						embeddedFontProgram = null;
					}
				}

				if (embeddedFontProgram != null)
				{
					// The typeface is looked up by the requested style simulations. A null result
					// also falls through to the name resolution at the end.
					var typeface = embeddedFontProgram.PackUri.File[styleSimulations];
					if (typeface != null)
					{
						// The family comes from the typeface when it has one. Otherwise it is
						// resolved from the descriptor's name and style entries, and only the
						// resolved family is kept, paired with the embedded typeface and its axes.
						var fontFamily = typeface.FontFamily != null
							? PdfFontFamily.FromCanonical(typeface.FontFamily)
							: PdfFontFaceResolver.Resolve(fontName.ToString(), styleSimulations, FontFamily,
							Flags.Is(PdfFontDescriptorFlags.Italic) ? PdfFontStyle.Italic : default(PdfFontStyle?),
								FontWeight, FontStretch).Family;

						return new PdfFontFace(fontFamily, typeface.Axes, typeface);
					}
				}
			}

			// Fallback for every case the branches above don't return from: the face is resolved
			// by font name, family, italic flag, weight and stretch.
			return PdfFontFaceResolver.Resolve(fontName.ToString(), styleSimulations, FontFamily,
				Flags.Is(PdfFontDescriptorFlags.Italic) ? PdfFontStyle.Italic : default(PdfFontStyle?), FontWeight,
				FontStretch);
		}

		#endregion

		#region Fields

		/// <summary>
		/// The dictionary is the only storage, and every property reads and writes it directly.
		/// Changes made to the same dictionary through other references therefore show up here.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private readonly PdfDictionary dictionary;

		/// <summary>
		/// The entry infos are shared by all instances and are assigned once in the static
		/// constructor.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo FontNameEntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo FontFamilyEntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo FontStretchEntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo FontWeightEntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo FlagsEntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo FontBBoxEntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo ItalicAngleEntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo AscentEntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo DescentEntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo LeadingEntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo CapHeightEntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo XHeightEntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo StemVEntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo StemHEntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo AvgWidthEntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo MaxWidthEntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo MissingWidthEntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo FontFileEntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo FontFile2EntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo FontFile3EntryInfo;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo CharSetEntryInfo;

		#endregion

		#region IFontDescriptor implementation

		#region Properties (instance)

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		bool IFontDescriptor.IsSymbolic => Flags.IsSymbolic();

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		string IFontDescriptor.PostScriptName => FontName.ValueWithoutSubsetPrefix.ToString();

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		string IFontDescriptor.FontFamilyName => FontFamily;

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		int IFontDescriptor.Weight => (int) (FontWeight ?? PdfFontWeight.Normal);

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		int IFontDescriptor.Stretch => (int) (FontStretch ?? PdfFontStretch.Normal);

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		bool IFontDescriptor.Italic => Flags.Is(PdfFontDescriptorFlags.Italic);

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		double IFontDescriptor.Ascent => (Ascent ?? 800d) / 1000d;

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		double IFontDescriptor.Descent => Math.Abs(Descent ?? 200d) / 1000d;

		#endregion

		#endregion
	}
}
