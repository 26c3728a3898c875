/*
 * Wraps a CID-keyed font dictionary and resolves per-CID horizontal widths and vertical metrics
 * from its DW, W, DW2 and W2 entries. FromDictionary picks the subclass from the subtype and
 * reuses the object attached to the dictionary, and the constructor attaches itself so those
 * lookups find it. The width and height tables are parsed lazily on first use and cached in
 * Defined<> fields. GetWidth and GetHeight fall back to the defaults when a CID has no explicit
 * entry. SaveWidths writes the in-memory width table back, as a single DW value when all widths
 * agree and otherwise as a W array.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Pdf.Content.Text.FontPrograms;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Text
{
	internal abstract class PdfCIDFont : PdfObject
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected readonly PdfDictionary dictionary;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Defined<double> defaultWidth = default;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Defined<double> defaultHeight = default;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double defaultOriginOffsetY;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Defined<PdfCIDFontWidths> widths = default;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Defined<PdfCIDFontHeights> heights = default;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Defined<PdfFontProgram> embeddedFontProgram = default;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfObjectType[] expectedSubtypes = { PdfObjectType.CIDFontType0, PdfObjectType.CIDFontType2 };
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo CIDSystemInfoEntryInfo = new PdfDictionaryEntryInfo(nameof(CIDSystemInfo), PdfValueTypes.Dictionary, 277, PdfVersion.PDF_1_0, PdfValueOptions.Required);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo DWEntryInfo = new PdfDictionaryEntryInfo("DW", PdfValueTypes.Number, 277, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo WEntryInfo = new PdfDictionaryEntryInfo("W", PdfValueTypes.Array, 278, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo DW2EntryInfo = new PdfDictionaryEntryInfo("DW2", PdfValueTypes.Array, 278, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo W2EntryInfo = new PdfDictionaryEntryInfo("W2", PdfValueTypes.Array, 278, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfArrayItemInfo WEntryNumberItemInfo = new PdfArrayItemInfo(PdfValueTypes.Number, 279, PdfValueOptions.Required);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfArrayItemInfo WEntryNumberOrArrayItemInfo = new PdfArrayItemInfo(PdfValueTypes.Number | PdfValueTypes.Array, 279, PdfValueOptions.Required);

		internal abstract override PdfObjectType Subtype { get; set; }
		internal sealed override PdfBasicCollection Source => dictionary;
		internal sealed override PdfDictionary Dictionary => dictionary;

		protected abstract PdfFontProgram GetEmbeddedFontProgram();

		internal static PdfCIDFont FromDictionary(PdfDictionary dictionary)
		{
			// Yields null when the subtype is absent or not one of expectedSubtypes; an object
			// already attached to the dictionary is reused rather than wrapped again.
			if(dictionary.GetSubtypeValue(true, false, true, expectedSubtypes) is { } subtype)
			{
				switch(subtype)
				{
					case PdfObjectType.CIDFontType0:
						return dictionary.GetOrCreateAttachedObject<PdfType0CIDFont>();
					case PdfObjectType.CIDFontType2:
						return dictionary.GetOrCreateAttachedObject<PdfType2CIDFont>();
				}
			}

			return null;
		}

		private protected PdfCIDFont(PdfDictionary dictionary)
		{
			this.dictionary = dictionary;
			// Registers this wrapper on the dictionary, where the GetOrCreateAttachedObject calls
			// in FromDictionary look it up.
			this.dictionary.AttachedObject = this;
		}

		internal PdfCIDFont(PdfCIDSystemInfo characterCollection, PdfFontDescriptor fontDescriptor, PdfCIDFontWidths widths)
			: this(PdfDictionary.CreateIndirect())
		{
			// Assigning widths before Initialize marks the table as defined, so CreateWidths never
			// parses W for a font built here; SaveWidths must run to put them into the dictionary.
			this.widths = widths;

			Initialize();
			BaseFont = fontDescriptor.FontName;
			CharacterCollection = characterCollection;
			FontDescriptor = fontDescriptor;
		}

		internal override void Initialize()
		{
			Type = PdfObjectType.Font;
		}

		internal sealed override PdfObjectType Type
		{
			get => this.GetTypeValue(true, PdfObjectType.Font);
			set => this.SetTypeValue(value, true, PdfObjectType.Font);
		}

		internal PdfFontName BaseFont
		{
			get => new PdfFontName(dictionary.GetValue<PdfName>(PdfBasicFont.BaseFontEntryInfo));
			set => dictionary[PdfBasicFont.BaseFontEntryInfo] = value.ValueOrNull;
		}

		internal PdfCIDSystemInfo CharacterCollection
		{
			get => dictionary.GetValue<PdfDictionary>(CIDSystemInfoEntryInfo).GetOrCreateAttachedObject<PdfCIDSystemInfo>();
			private set => dictionary[CIDSystemInfoEntryInfo] = value?.Dictionary.AsSettable(false);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfFontDescriptor FontDescriptor
		{
			get => dictionary.GetValue<PdfDictionary>(PdfSimpleFont.FontDescriptorEntryInfo).GetOrCreateAttachedObject<PdfFontDescriptor>();
			private set => dictionary[PdfSimpleFont.FontDescriptorEntryInfo] = value?.Dictionary;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfFontProgram EmbeddedFontProgram => embeddedFontProgram.IsDefined ? embeddedFontProgram : embeddedFontProgram = GetEmbeddedFontProgram();

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double DWEntry
		{
			get
			{
				// An absent DW entry means 1000.
				return ((PdfNumber)Dictionary[DWEntryInfo])?.Value ?? 1000.0;
			}
			// Stores null instead of 1000, since the getter already yields 1000 when the entry is
			// missing.
			set => dictionary[DWEntryInfo] = value != 1000.0 ? PdfNumber.Create(value) : null;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfArray WEntry
		{
			get => dictionary.GetValue<PdfArray>(WEntryInfo);
			set => dictionary[WEntryInfo] = value?.AsSettable(false);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfArray DW2Entry => dictionary.GetValue<PdfArray>(DW2EntryInfo);
		
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfArray W2Entry => dictionary.GetValue<PdfArray>(W2EntryInfo);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double DefaultWidth
		{
			get
			{
				return defaultWidth.IsDefined ? defaultWidth : defaultWidth = DWEntry;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfCIDFontWidths Widths
		{
			get
			{
				return widths.IsDefined ? widths : widths = CreateWidths();
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double DefaultOriginOffsetY
		{
			get
			{
				if(!defaultHeight.IsDefined)
				{
					CreateDefaultHeight();
				}

				return defaultOriginOffsetY;
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double DefaultHeight
		{
			get
			{
				if(!defaultHeight.IsDefined)
				{
					CreateDefaultHeight();
				}

				return defaultHeight;
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfCIDFontHeights Heights
		{
			get
			{
				return heights.IsDefined ? heights : heights = CreateHeights();
			}
		}

		/// <summary>
		/// W holds groups in two shapes: "first [w1 w2 ...]" assigns consecutive CIDs, and "first
		/// last w" gives one width to a range. E.g. [10 [500 600] 20 22 250] yields 10→500, 11→600
		/// and 20, 21, 22→250. A later group overwrites an earlier one for the same CID.
		/// </summary>
		private PdfCIDFontWidths CreateWidths()
		{
			var widths = new Dictionary<int, double>();
			if(WEntry is { } array)
			{
				for(var i = 0; i < array.Count;)
				{
					// i advances past each item it consumes, so the loop steps by two items for
					// the array form and three for the range form.
					var cid = array.GetValue<PdfInteger>(i++, WEntryNumberItemInfo).Value;
					var value = array.GetValue(i++, WEntryNumberOrArrayItemInfo);

					switch(value.ObjectType)
					{
						case PdfBasicObjectType.Number:
						{
							var lastCID = ((PdfInteger)value).Value;
							var width = array.GetValue<PdfNumber>(i++, WEntryNumberItemInfo).Value;

							// CID values are limited to the range 0..65535.
							var firstK = Math.Max(cid, 0);
							var lastK = Math.Min(lastCID, 0xFFFF);
							for(var k = firstK; k <= lastK; k++)
							{
								widths[k] = width;
							}
							break;
						}
						case PdfBasicObjectType.Array:
						{
							var widthsArray = (PdfArray)value;

							for(var j = 0; j < widthsArray.Count; j++)
							{
								widths[cid++] = widthsArray.GetValue<PdfNumber>(j, WEntryNumberItemInfo).Value;
							}
							break;
						}
					}
				}
			}
			return new PdfCIDFontWidths(widths);
		}

		/// <summary>
		/// Writes the width table back. When ToDefaultWidth finds one shared width, e.g. every CID
		/// at 500, DW becomes 500 and W is cleared. Otherwise DW returns to 1000 and W lists each
		/// CID with its width. The cached defaultWidth is set to match, or reset so that the next
		/// read takes DW again.
		/// </summary>
		internal void SaveWidths()
		{
			if(widths.Value.ToDefaultWidth() is { } value)
			{
				defaultWidth = value;
				DWEntry = defaultWidth.Value;
				WEntry = null;
			}
			else
			{
				defaultWidth = default;
				DWEntry = 1000.0;
				WEntry = widths.Value.ToArray();
			}
		}

		/// <summary>
		/// DW2 holds [origin-y height]: index 0 goes to the origin offset and index 1 to the
		/// height. Without DW2 the pair is 880 and -1000.
		/// </summary>
		private void CreateDefaultHeight()
		{
			if(DW2Entry?.GetOrCreateAttachedObject<PdfNumberCollection>() is {} values)
			{
				defaultOriginOffsetY = values[0];
				defaultHeight = values[1];
			}
			else
			{
				defaultOriginOffsetY = 880.0;
				defaultHeight = -1000.0;
			}
		}

		/// <summary>
		/// Mirrors CreateWidths for W2, except that each CID takes three numbers: the height, then
		/// the origin offset x and y. E.g. [5 [-1000 500 880]] sets CID 5, while the range form
		/// "first last h x y" shares one triple across the range.
		/// </summary>
		private PdfCIDFontHeights CreateHeights()
		{
			var heights = new Dictionary<int, PdfCIDFontHeight>();
			if(W2Entry is { } array)
			{
				for(var i = 0; i < array.Count;)
				{
					var cid = array.GetValue<PdfInteger>(i++, WEntryNumberItemInfo).Value;
					var value = array.GetValue(i++, WEntryNumberOrArrayItemInfo);

					switch(value.ObjectType)
					{
						case PdfBasicObjectType.Number:
						{
							var lastCID = ((PdfInteger)value).Value;
							var height = CreateCIDFontHeight(array, i);
							// Skips the three numbers just read by CreateCIDFontHeight.
							i += 3;

							// CID values are limited to the range 0..65535.
							var firstK = Math.Max(cid, 0);
							var lastK = Math.Min(lastCID, 0xFFFF);
							for(var k = firstK; k <= lastK; k++)
							{
								heights[k] = height;
							}
							break;
						}
						case PdfBasicObjectType.Array:
						{
							var heightsArray = (PdfArray)value;

							for(var j = 0; j < heightsArray.Count; j += 3)
							{
								heights[cid++] = CreateCIDFontHeight(heightsArray, j);
							}
							break;
						}
					}
				}
			}
			return new PdfCIDFontHeights(heights);
		}

		private static PdfCIDFontHeight CreateCIDFontHeight(PdfArray array, int index)
		{
			return new PdfCIDFontHeight(array.GetValue<PdfNumber>(index, WEntryNumberItemInfo).Value, new PdfPoint(array.GetValue<PdfNumber>(index + 1, WEntryNumberItemInfo).Value, array.GetValue<PdfNumber>(index + 2, WEntryNumberItemInfo).Value));
		}

		/// <summary>
		/// Widths yields NaN for a CID without an entry, which falls through to DefaultWidth. E.g.
		/// a missing CID 99 with no DW gives 1000.
		/// </summary>
		internal double GetWidth(int cid)
		{
			var width = Widths?[cid];
			return width is {} value && !double.IsNaN(value) ? value : DefaultWidth;
		}

		/// <summary>
		/// A missing CID gets DefaultHeight with the origin centred horizontally: a width of 600
		/// and no DW2 gives height -1000 at origin (300, 880).
		/// </summary>
		internal PdfCIDFontHeight GetHeight(int cid)
		{
			var height = Heights?[cid];
			return height ?? new PdfCIDFontHeight(DefaultHeight, new PdfPoint(GetWidth(cid) / 2, DefaultOriginOffsetY));
		}
	}
}
