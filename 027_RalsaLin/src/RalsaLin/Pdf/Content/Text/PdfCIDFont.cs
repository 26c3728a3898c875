/*
 * Wraps a PDF CIDFont dictionary and answers per-CID metrics for horizontal and vertical writing.
 * Widths come from the W array and the DW number. Heights and origin offsets come from W2 and DW2.
 * Each is parsed once on first use and cached in a Defined<T> field, so later edits to the
 * dictionary are not seen by caches already built. FromDictionary picks the Type0 or Type2
 * subclass by subtype, and a font built from in-memory widths writes W and DW only when SaveWidths
 * is called. The subclass supplies the embedded font program, which is also fetched once and
 * cached.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Pdf.Content.Text.FontPrograms;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Text
{
    internal abstract class PdfCIDFont : PdfObject
    {
        /// <summary>
        /// Upper bound for CIDs filled from a first/last range in W or W2; any part of a range
        /// above it is cut off.
        /// </summary>
        private const int MaxCID = 65535;

        /// <summary>
        /// Subtypes FromDictionary accepts; any other subtype yields null there.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfObjectType[] expectedSubtypes;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CIDSystemInfoEntryInfo;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DWEntryInfo;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo WEntryInfo;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DW2EntryInfo;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo W2EntryInfo;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo WEntryNumberItemInfo;

        /// <summary>
        /// Item rule for the second item of each W or W2 group, which is either a last CID or an
        /// array of values and decides how the rest of the group is read.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo WEntryNumberOrArrayItemInfo;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected readonly PdfDictionary dictionary;

        /// <summary>
        /// Cached default width; undefined until DefaultWidth first reads DW, and set or reset by
        /// SaveWidths.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<double> defaultWidth;

        /// <summary>
        /// defaultHeight and defaultOriginOffsetY are filled together by CreateDefaultHeight, and
        /// defaultHeight.IsDefined serves as the flag for both.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<double> defaultHeight;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double defaultOriginOffsetY;

        /// <summary>
        /// Parsed W table, or the widths given to the constructor; SaveWidths reads its Value, so
        /// it must be defined before that call.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfCIDFontWidths> widths;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfCIDFontHeights> heights;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<FontPrograms.PdfFontProgram> embeddedFontProgram;

        internal sealed override PdfBasicCollection Source => dictionary;

        internal sealed override PdfDictionary Dictionary => dictionary;

        internal abstract override PdfObjectType Subtype { get; set; }

        internal sealed override PdfObjectType Type
        {
            get
            {
                return PdfObjectExtensions.GetTypeValue(this, true, PdfObjectType.Font);
            }
            set
            {
                PdfObjectExtensions.SetTypeValue(this, value, true, PdfObjectType.Font);
            }
        }

        internal PdfFontName BaseFont
        {
            get
            {
                return new PdfFontName(dictionary.GetValue<PdfName>(PdfBasicFont.BaseFontEntryInfo));
            }
            set
            {
                dictionary[PdfBasicFont.BaseFontEntryInfo] = value.ValueOrNull;
            }
        }

        internal PdfCIDSystemInfo CharacterCollection
        {
            get
            {
                return dictionary.GetValue<PdfDictionary>(CIDSystemInfoEntryInfo).GetOrCreateAttachedObject<PdfCIDSystemInfo>();
            }
            private set
            {
                dictionary[CIDSystemInfoEntryInfo] = (value != null) ? value.Dictionary.AsSettable(false) : null;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFontDescriptor FontDescriptor
        {
            get
            {
                return dictionary.GetValue<PdfDictionary>(PdfSimpleFont.FontDescriptorEntryInfo).GetOrCreateAttachedObject<PdfFontDescriptor>();
            }
            private set
            {
                dictionary[PdfSimpleFont.FontDescriptorEntryInfo] = (value != null) ? value.Dictionary : null;
            }
        }

        /// <summary>
        /// Asks the subclass for its embedded program on first read and keeps the result for later
        /// reads.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFontProgram EmbeddedFontProgram => (PdfFontProgram)(embeddedFontProgram.IsDefined ? embeddedFontProgram : (embeddedFontProgram = (Defined<PdfFontProgram>)GetEmbeddedFontProgram()));

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double DWEntry
        {
            get
            {
                // A missing DW entry reads as 1000.
                return ((PdfNumber)Dictionary[DWEntryInfo])?.Value ?? 1000.0;
            }
            set
            {
                // Writing 1000 removes the entry instead of storing it, because a missing entry
                // already reads as 1000, so reading back gives the same value either way.
                dictionary[DWEntryInfo] = (value != 1000.0) ? PdfNumber.Create(value) : null;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfArray WEntry
        {
            get
            {
                return dictionary.GetValue<PdfArray>(WEntryInfo);
            }
            set
            {
                dictionary[WEntryInfo] = value?.AsSettable(false);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfArray DW2Entry => dictionary.GetValue<PdfArray>(DW2EntryInfo);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfArray W2Entry => dictionary.GetValue<PdfArray>(W2EntryInfo);

        /// <summary>
        /// Reads DW only on first use; later changes to DW go unseen until SaveWidths sets or
        /// clears the cache.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double DefaultWidth => (double)(defaultWidth.IsDefined ? defaultWidth : (defaultWidth = (Defined<double>)DWEntry));

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfCIDFontWidths Widths => (PdfCIDFontWidths)(widths.IsDefined ? widths : (widths = (Defined<PdfCIDFontWidths>)CreateWidths()));

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double DefaultOriginOffsetY
        {
            get
            {
                if (!defaultHeight.IsDefined)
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
                if (!defaultHeight.IsDefined)
                {
                    CreateDefaultHeight();
                }
                return (double)defaultHeight;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfCIDFontHeights Heights => (PdfCIDFontHeights)(heights.IsDefined ? heights : (heights = (Defined<PdfCIDFontHeights>)CreateHeights()));

        static PdfCIDFont()
        {
            expectedSubtypes = new PdfObjectType[2]
            {
                PdfObjectType.CIDFontType0,
                PdfObjectType.CIDFontType2
            };
            CIDSystemInfoEntryInfo = new PdfDictionaryEntryInfo("CIDSystemInfo", PdfValueTypes.Dictionary, 277, PdfVersion.PDF_1_0, PdfValueOptions.Required, default(PdfValueOptions?));
            DWEntryInfo = new PdfDictionaryEntryInfo("DW", PdfValueTypes.Number, 277, PdfVersion.PDF_1_0, PdfValueOptions.Optional, default(PdfValueOptions?));
            WEntryInfo = new PdfDictionaryEntryInfo("W", PdfValueTypes.Array, 278, PdfVersion.PDF_1_0, PdfValueOptions.Optional, default(PdfValueOptions?));
            DW2EntryInfo = new PdfDictionaryEntryInfo("DW2", PdfValueTypes.Array, 278, PdfVersion.PDF_1_0, PdfValueOptions.Optional, default(PdfValueOptions?));
            W2EntryInfo = new PdfDictionaryEntryInfo("W2", PdfValueTypes.Array, 278, PdfVersion.PDF_1_0, PdfValueOptions.Optional, default(PdfValueOptions?));
            WEntryNumberItemInfo = new PdfArrayItemInfo(PdfValueTypes.Number, 279, PdfValueOptions.Required, default(PdfValueOptions?));
            WEntryNumberOrArrayItemInfo = new PdfArrayItemInfo(PdfValueTypes.Number | PdfValueTypes.Array, 279, PdfValueOptions.Required, default(PdfValueOptions?));
        }

        /// <summary>
        /// Binds the wrapper to its dictionary so that GetOrCreateAttachedObject on the same
        /// dictionary returns this instance rather than a new one.
        /// </summary>
        private protected PdfCIDFont(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            this.dictionary.AttachedObject = this;
        }

        /// <summary>
        /// Builds a new indirect font dictionary from in-memory parts. The widths are stored before
        /// anything else so SaveWidths can write them later; the W and DW entries are not written
        /// here.
        /// </summary>
        internal PdfCIDFont(PdfCIDSystemInfo characterCollection, PdfFontDescriptor fontDescriptor, PdfCIDFontWidths widths)
            : this(PdfDictionary.CreateIndirect())
        {
            this.widths = (Defined<PdfCIDFontWidths>)widths;
            Initialize();
            // BaseFont is taken from the descriptor's font name so that both name the same font.
            BaseFont = fontDescriptor.FontName;
            CharacterCollection = characterCollection;
            FontDescriptor = fontDescriptor;
        }

        internal override void Initialize()
        {
            Type = PdfObjectType.Font;
        }

        internal static PdfCIDFont FromDictionary(PdfDictionary dictionary)
        {
            PdfObjectType? subtypeValue = dictionary.GetSubtypeValue(true, false, true, expectedSubtypes);
            if (subtypeValue.HasValue)
            {
                switch (subtypeValue.GetValueOrDefault())
                {
                    case PdfObjectType.CIDFontType0:
                        return dictionary.GetOrCreateAttachedObject<PdfType0CIDFont>();
                    case PdfObjectType.CIDFontType2:
                        return dictionary.GetOrCreateAttachedObject<PdfType2CIDFont>();
                }
            }
            // A missing subtype, or any subtype other than the two handled above, ends here with
            // null.
            return null;
        }

        /// <summary>
        /// Looks the CID up in W and falls back to the default width when it is absent. For
        /// example, with W = [10 [500 600]] and no DW, GetWidth(11) is 600 and GetWidth(12) is
        /// 1000.
        /// </summary>
        internal double GetWidth(int cid)
        {
            // The widths indexer marks an absent CID with NaN, so NaN, not null, is what triggers
            // the fallback.
            double num = Widths?[cid] ?? double.NaN;
            if (!double.IsNaN(num))
            {
                return num;
            }
            return DefaultWidth;
        }

        /// <summary>
        /// Uses the CID's W2 entry if there is one. Otherwise it builds the default, whose origin
        /// sits at half the CID's width horizontally and at the DW2 offset vertically. For a width
        /// of 600 and no DW2, this gives height -1000 with origin (300, 880).
        /// </summary>
        internal PdfCIDFontHeight GetHeight(int cid)
        {
            return Heights?[cid] ?? new PdfCIDFontHeight(DefaultHeight, new PdfPoint(GetWidth(cid) / 2.0, DefaultOriginOffsetY));
        }

        /// <summary>
        /// Reads W as a run of groups, each starting with a first CID. A number as second item
        /// makes the group "first last width", filling every CID in the range; an array as second
        /// item gives one width per consecutive CID. Later groups overwrite earlier ones for the
        /// same CID, and a missing W yields an empty table.
        /// </summary>
        private PdfCIDFontWidths CreateWidths()
        {
            Dictionary<int, double> dictionary = new Dictionary<int, double>();
            PdfArray wEntry = WEntry;
            if (wEntry != null)
            {
                int index = 0;
                while (index < wEntry.Count)
                {
                    int firstCid = wEntry.GetValue<PdfInteger>(index++, WEntryNumberItemInfo).Value;
                    PdfBasicObject value = wEntry.GetValue(index++, WEntryNumberOrArrayItemInfo);
                    switch (value.ObjectType)
                    {
                        case PdfBasicObjectType.Number:
                            {
                                int lastCid = ((PdfInteger)value).Value;
                                double width = wEntry.GetValue<PdfNumber>(index++, WEntryNumberItemInfo).Value;
                                // The range is clamped to 0..MaxCID. For example, [20 25 300]
                                // fills CIDs 20 through 25 with 300, a negative or oversized range
                                // touches only its valid part, and nothing is filled when first
                                // exceeds last.
                                int last = Math.Min(lastCid, MaxCID);
                                for (int i = Math.Max(firstCid, 0); i <= last; i++)
                                {
                                    dictionary[i] = width;
                                }
                                break;
                            }
                        case PdfBasicObjectType.Array:
                            {
                                PdfArray pdfArray = (PdfArray)value;
                                for (int j = 0; j < pdfArray.Count; j++)
                                {
                                    // Array form: [10 [500 600]] gives CID 10 width 500 and CID 11
                                    // width 600; CIDs filled this way are not clamped.
                                    dictionary[firstCid++] = pdfArray.GetValue<PdfNumber>(j, WEntryNumberItemInfo).Value;
                                }
                                break;
                            }
                    }
                }
            }
            return new PdfCIDFontWidths(dictionary);
        }

        /// <summary>
        /// Writes the widths table back into the dictionary. When every width is the same, that
        /// value becomes DW and W is removed. Otherwise 1000 is written to DW, which clears it, and
        /// W gets one group per CID. The widths field must already be defined, as the constructor
        /// ensures.
        /// </summary>
        internal void SaveWidths()
        {
            double? defaultWidth = widths.Value.ToDefaultWidth();
            if (defaultWidth.HasValue)
            {
                this.defaultWidth = (Defined<double>)((double)defaultWidth.GetValueOrDefault());
                DWEntry = this.defaultWidth.Value;
                WEntry = null;
            }
            else
            {
                // Clearing the cache makes DefaultWidth re-read DW, which now reads as 1000.
                this.defaultWidth = default(Defined<double>);
                DWEntry = 1000.0;
                // With no widths at all, ToDefaultWidth returns null, so this branch writes an
                // empty W array.
                WEntry = widths.Value.ToArray();
            }
        }

        /// <summary>
        /// Reads DW2 as [originY, height]; without DW2 the pair is 880 and -1000. Both fields are
        /// set together, so either property can trigger this.
        /// </summary>
        private void CreateDefaultHeight()
        {
            PdfNumberCollection pdfNumberCollection = DW2Entry?.GetOrCreateAttachedObject<PdfNumberCollection>();
            if (pdfNumberCollection != null)
            {
                defaultOriginOffsetY = pdfNumberCollection[0];
                defaultHeight = (Defined<double>)pdfNumberCollection[1];
            }
            else
            {
                defaultOriginOffsetY = 880.0;
                defaultHeight = (Defined<double>)(-1000.0);
            }
        }

        /// <summary>
        /// Parses W2 the way CreateWidths parses W, but each value is a triple of height, origin x
        /// and origin y. "first last h x y" fills the clamped range with one triple, and "first [h
        /// x y h x y ...]" gives consecutive CIDs one triple each.
        /// </summary>
        private PdfCIDFontHeights CreateHeights()
        {
            Dictionary<int, PdfCIDFontHeight> dictionary = new Dictionary<int, PdfCIDFontHeight>();
            PdfArray w2Entry = W2Entry;
            if (w2Entry != null)
            {
                int index = 0;
                while (index < w2Entry.Count)
                {
                    int firstCid = w2Entry.GetValue<PdfInteger>(index++, WEntryNumberItemInfo).Value;
                    PdfBasicObject value = w2Entry.GetValue(index++, WEntryNumberOrArrayItemInfo);
                    switch (value.ObjectType)
                    {
                        case PdfBasicObjectType.Number:
                            {
                                int lastCid = ((PdfInteger)value).Value;
                                PdfCIDFontHeight height = CreateCIDFontHeight(w2Entry, index);
                                // Skips the three numbers consumed by CreateCIDFontHeight so the
                                // next group starts at the right index.
                                index += 3;
                                int last = Math.Min(lastCid, MaxCID);
                                for (int i = Math.Max(firstCid, 0); i <= last; i++)
                                {
                                    dictionary[i] = height;
                                }
                                break;
                            }
                        case PdfBasicObjectType.Array:
                            {
                                PdfArray pdfArray = (PdfArray)value;
                                // Steps by three, because each triple is read from positions j,
                                // j+1 and j+2.
                                for (int j = 0; j < pdfArray.Count; j += 3)
                                {
                                    dictionary[firstCid++] = CreateCIDFontHeight(pdfArray, j);
                                }
                                break;
                            }
                    }
                }
            }
            return new PdfCIDFontHeights(dictionary);
        }

        /// <summary>
        /// Reads three numbers starting at index: the vertical displacement, then the x and the y
        /// of the origin offset.
        /// </summary>
        private static PdfCIDFontHeight CreateCIDFontHeight(PdfArray array, int index)
        {
            return new PdfCIDFontHeight(array.GetValue<PdfNumber>(index, WEntryNumberItemInfo).Value, new PdfPoint(array.GetValue<PdfNumber>(index + 1, WEntryNumberItemInfo).Value, array.GetValue<PdfNumber>(index + 2, WEntryNumberItemInfo).Value));
        }

        /// <summary>
        /// Supplies the font program embedded for this subtype; EmbeddedFontProgram caches the
        /// result.
        /// </summary>
        protected abstract PdfFontProgram GetEmbeddedFontProgram();
    }
}
