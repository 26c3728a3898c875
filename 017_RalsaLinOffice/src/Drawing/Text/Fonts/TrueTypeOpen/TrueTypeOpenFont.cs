/*
 * Models one TrueType or OpenType font as a set of tables kept in tag order. A font is either
 * backed by a parsed font file, which it reads one table at a time on first access, or built in
 * memory by adding tables. Metric, style and embedding properties read fields from the OS/2, hhea,
 * head, post and cmap tables and fall back to other tables or to zero when one is absent. Parsed
 * tables are cached in the file's shared dictionary, keyed by file offset and locked during reads.
 * Subsetting copies chosen tables into a new in-memory font. Save writes the table data first,
 * then the header and records in front, then patches the head checksum adjustment.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Diagnostics.Contracts;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Drawing.Text.Fonts.IO;
using RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.IO;
using RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.Tables;
using RalsaLin.Office.Drawing.Legacy;

namespace RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen
{
    internal sealed class TrueTypeOpenFont : GlyphFont, ICollection<TrueTypeOpenFontTable>, ITrueTypeOpenFontTableParent {
        /// <summary>
        /// When File is set, this is an array with one slot per file table record, at the same
        /// index as the record; slots stay null until first read. Otherwise it is a list that
        /// AddTable keeps sorted by tag, so binary search can find an entry or its insertion point.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly IList<TrueTypeOpenFontTable> tables;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public TrueTypeOpenFontFile File {
            // Null for fonts built in memory; the tag lookup, ContainsTable, WriteTables and
            // IsReadOnly all branch on it.
            get;
        }


        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public TrueTypeOpenCollectionFont Collection {
            get;
            private set;
        }
        /// <summary>
        /// Lets the owning collection attach itself after the font is built, because the property's
        /// setter is private.
        /// </summary>
        internal void SetCollection(TrueTypeOpenCollectionFont value) {
            Collection = value;
        }

        /// <summary>
        /// A fixed-size array makes IList Insert and RemoveAt throw NotSupportedException, so a
        /// file-backed font cannot gain or lose tables; this matches IsReadOnly.
        /// </summary>
        internal TrueTypeOpenFont(TrueTypeOpenFontFile file) {
            File = file;
            tables = new TrueTypeOpenFontTable[file.TableRecords.Length];
        }
        /// <summary>
        /// Starts an empty, editable font; the subsetting methods and CreateValidTrueTypeOpenFont
        /// use it as their target.
        /// </summary>
        public TrueTypeOpenFont() {
            tables = new List<TrueTypeOpenFontTable>();
        }

        protected override FontFile FileCore => File;
        protected override CollectionGlyphFont CollectionCore => Collection;
        /// <summary>
        /// The checks run in order, so a font that has both glyf and CFF reports TrueType, and the
        /// outline formats win over the bitmap tables.
        /// </summary>
        public override FontFormat Format {
            get {
                if (ContainsTable(KnownTableTag.glyf))
                    return FontFormat.TrueType;
                if (ContainsTable(KnownTableTag.CFF))
                    return FontFormat.OpenType;
                if ((ContainsTable(KnownTableTag.EBDT) || ContainsTable(KnownTableTag.CBDT)) || ContainsTable(KnownTableTag.sbix))
                    return FontFormat.Bitmap;
                if (ContainsTable(KnownTableTag.bhed))
                    return FontFormat.BitmapApple;
                return FontFormat.Unknown;
            }
        }
        /// <summary>
        /// True when there is no OS/2 table, or when fsSelection bit 7 (value 128) asks for the
        /// typographic ascender, descender and gap.
        /// </summary>
        protected override bool UseTypographicLineMetrics {
            get {
                var os2Table = this[KnownTableTag.OS2] as OS2Table;
                return os2Table == null || (os2Table.fsSelection & 128) != 0;
            }
        }
        /// <summary>
        /// The typographic ascender from OS/2, falling back to the hhea ascender, which is itself 0
        /// when hhea is missing.
        /// </summary>
        internal override int Ascender {
            get {
                var os2Table = this[KnownTableTag.OS2] as OS2Table;
                return os2Table != null ? os2Table.sTypoAscender : MacAscender;
            }
        }	// sign +
        internal override int Descender {
            get {
                var os2Table = this[KnownTableTag.OS2] as OS2Table;
                return os2Table != null ? os2Table.sTypoDescender : MacDescender;
            }
        }	// sign -
        protected override int LineGap {
            get {
                var os2Table = this[KnownTableTag.OS2] as OS2Table;
                return os2Table != null ? os2Table.sTypoLineGap : MacLineGap;
            }
        }
        protected override int MacAscender {
            get {
                var hheaTable = this[KnownTableTag.hhea] as hheaTable;
                return hheaTable != null ? hheaTable.ascender : 0;
            }
        }	// sign +
        protected override int MacDescender {
            get {
                var hheaTable = this[KnownTableTag.hhea] as hheaTable;
                return hheaTable != null ? hheaTable.descender : 0;
            }
        }	// sign -
        protected override int MacLineGap {
            get {
                var hheaTable = this[KnownTableTag.hhea] as hheaTable;
                return hheaTable != null ? hheaTable.lineGap : 0;
            }
        }
        protected override int Win32Ascender {
            get {
                var os2Table = this[KnownTableTag.OS2] as OS2Table;
                return os2Table != null ? os2Table.usWinAscent : 0;
            }
        }	// sign +
        protected override int Win32Descender {
            get {
                var os2Table = this[KnownTableTag.OS2] as OS2Table;
                return os2Table != null ? os2Table.usWinDescent : 0;
            }
        }	// sign +
        /// <summary>
        /// The extra gap needed to make the Windows ascent plus descent as tall as the hhea line,
        /// clamped at zero. Example: hhea 800, -200, gap 100 gives 1100; with win 850+200=1050 the
        /// gap is 50, and with win 900+250=1150 it is 0. It needs both OS/2 and hhea, otherwise the
        /// result is 0.
        /// </summary>
        protected override int Win32LineGap {
            get {
                var os2Table = this[KnownTableTag.OS2] as OS2Table;
                if (os2Table != null) {
                    var hheaTable = this[KnownTableTag.hhea] as hheaTable;
                    if (hheaTable != null)
                        return Math.Max((hheaTable.ascender - hheaTable.descender + hheaTable.lineGap) - (os2Table.usWinAscent + os2Table.usWinDescent), 0);
                }
                return 0;
            }
        }
        /// <summary>
        /// Without the typographic bit this is winAscent + winDescent, both stored as positive
        /// values. With the bit it is sTypoAscender - sTypoDescender, and since the descender is
        /// negative the two are added. Example: 800 - (-200) = 1000.
        /// </summary>
        public override int Height {
            get {
                var os2Table = this[KnownTableTag.OS2] as OS2Table;
                if (os2Table != null) {
                    return (os2Table.fsSelection & 128) == 0 ? os2Table.usWinAscent + os2Table.usWinDescent : os2Table.sTypoAscender - os2Table.sTypoDescender;
                }
                var hheaTable = this[KnownTableTag.hhea] as hheaTable;
                return hheaTable != null ? hheaTable.ascender - hheaTable.descender : 0;
            }
        }
        public override int Baseline {
            get {
                var os2Table = this[KnownTableTag.OS2] as OS2Table;
                if (os2Table != null) {
                    return (os2Table.fsSelection & 128) == 0 ? os2Table.usWinAscent : os2Table.sTypoAscender;
                }
                var hheaTable = this[KnownTableTag.hhea] as hheaTable;
                return hheaTable != null ? hheaTable.ascender : 0;
            }
        }
        /// <summary>
        /// Where the baseline sits when half of the line gap is placed above the ascent. On the
        /// Windows path the gap is the same clamp used by Win32LineGap. Example: win 850/200, hhea
        /// 800/-200/100 gives a gap of 50, so the result is 850 + 25 = 875.
        /// </summary>
        public override double BaselineWithHalfLineGap {
            get {
                var os2Table = this[KnownTableTag.OS2] as OS2Table;
                if (os2Table != null) {
                    if ((os2Table.fsSelection & 128) != 0)
                        return os2Table.sTypoAscender + os2Table.sTypoLineGap * .5;
                    var hheaTable = this[KnownTableTag.hhea] as hheaTable;
                    return hheaTable != null ? os2Table.usWinAscent + Math.Max((hheaTable.ascender - hheaTable.descender + hheaTable.lineGap) - (os2Table.usWinAscent + os2Table.usWinDescent), 0) * .5 : os2Table.usWinAscent;
                }
                var hheaTable_ = this[KnownTableTag.hhea] as hheaTable;
                return hheaTable_ != null ? hheaTable_.ascender + hheaTable_.lineGap * .5 : 0;
            }
        }
        /// <summary>
        /// On the Windows path the win height is raised to the hhea line height when that is
        /// larger. Example: win 900+250=1150 against hhea 1100 stays 1150, while win 850+200=1050
        /// becomes 1100.
        /// </summary>
        public override int LineSpacing {
            get {
                var os2Table = this[KnownTableTag.OS2] as OS2Table;
                if (os2Table != null) {
                    if ((os2Table.fsSelection & 128) != 0)
                        return os2Table.sTypoAscender - os2Table.sTypoDescender + os2Table.sTypoLineGap;
                    var height = os2Table.usWinAscent + os2Table.usWinDescent;
                    var hheaTable = this[KnownTableTag.hhea] as hheaTable;
                    if (hheaTable != null) height += Math.Max((hheaTable.ascender - hheaTable.descender + hheaTable.lineGap) - height, 0);
                    return height;
                }
                var hheaTable_ = this[KnownTableTag.hhea] as hheaTable;
                return hheaTable_ != null ? hheaTable_.ascender - hheaTable_.descender + hheaTable_.lineGap : 0;
            }
        }
        public override int CapsHeight {
            get {
                var os2Table = this[KnownTableTag.OS2] as OS2Table;
                return os2Table != null ? os2Table.sCapHeight : 0;
            }
        }
        public override int XHeight {
            get {
                var os2Table = this[KnownTableTag.OS2] as OS2Table;
                return os2Table != null ? os2Table.sxHeight : 0;
            }
        }
        public override int UnderlinePosition {
            get {
                var postTable = this[KnownTableTag.post] as postTable;
                return postTable != null ? postTable.underlinePosition : 0;
            }
        }	// sign -
        public override int UnderlineThickness {
            get {
                var postTable = this[KnownTableTag.post] as postTable;
                return postTable != null ? postTable.underlineThickness : 0;
            }
        }
        public override int StrikethroughPosition {
            get {
                var os2Table = this[KnownTableTag.OS2] as OS2Table;
                return os2Table != null ? os2Table.yStrikeoutPosition : 0;
            }
        }
        public override int StrikethroughThickness {
            get {
                var os2Table = this[KnownTableTag.OS2] as OS2Table;
                return os2Table != null ? os2Table.yStrikeoutSize : 0;
            }
        }
        public override bool IsVariable => ContainsTable(KnownTableTag.fvar);
        public override bool Symbol {
            get {
                var cmapTable = this[KnownTableTag.cmap] as cmapTable;
                return cmapTable != null && cmapTable.Symbol;
            }
        }
        /// <summary>
        /// Apple bitmap fonts carry bhed in place of head, and one of the two must be present
        /// because the result is dereferenced directly.
        /// </summary>
        public override int UnitsPerEm => (this.GetTable<headTable>(KnownTableTag.head) ?? this.GetTable<bhedTable>(KnownTableTag.bhed)).unitsPerEm;
        /// <summary>
        /// Fonts with CFF outlines and fonts of unknown format report 0 without looking at maxp;
        /// for the other formats a missing maxp also gives 0.
        /// </summary>
        public override int GlyphCount {
            get {
                switch (Format) {
                    case FontFormat.TrueType:
                    case FontFormat.Bitmap:
                    case FontFormat.BitmapApple:
                        return this.GetTable<maxpTable>(KnownTableTag.maxp)?.numGlyphs ?? 0;
                }
                return 0;
            }
        }
        /// <summary>
        /// Versions 0 and 1 keep only the four usage bits. For versions 0 to 2, when several usage
        /// bits are set, only the least restrictive survives and the other low bits are cleared:
        /// editable (8) wins over preview and print (4). Example: version 1 with 0x0106 becomes
        /// 0x0006, then 0x0004; version 2 with 0x000C becomes 0x0008. Version 3 and later return
        /// fsType unchanged.
        /// </summary>
        public override ushort EmbeddingRightsOpenType {
            get {
                if (this[KnownTableTag.OS2] is OS2Table os2Table)
                {
                    var r = os2Table.fsType;
                    if (os2Table.version == 0 || os2Table.version == 1)
                        r &= 15;
                    if (os2Table.version >= 0 && os2Table.version <= 2) {
                        if ((r & (1 << 3)) != 0)
                            r = (ushort)((r & 0xFFF0) | (1 << 3));
                        else if ((r & (1 << 2)) != 0)
                            r = (ushort)((r & 0xFFF0) | (1 << 2));
                    }
                    return r;
                }
                return base.EmbeddingRightsOpenType;
            }
        }
        public override FontEmbeddingRight EmbeddingRights {
            get {
                // Unlike EmbeddingRightsOpenType, this reads the raw fsType for every version.
                if (this[KnownTableTag.OS2] is OS2Table os2Table)
                {
                    var r = os2Table.fsType;
                    var noSubsetting = (r & (1 << 8)) != 0;
                    var bitmapOnly = (r & (1 << 9)) != 0;
                    // The usage nibble picks the level, and bits 8 and 9 (no subsetting, bitmap
                    // embedding only) refine it. Value 6 is mapped like 4, and 10, 12 and 14 like 8.
                    // Combinations that are left over fall through to the base implementation.
                    switch (r & 15) {
                        case 0:
                        case 1:
                            return
                                noSubsetting && bitmapOnly ? FontEmbeddingRight.InstallableButNoSubsettingAndWithBitmapsOnly :
                                noSubsetting ? FontEmbeddingRight.InstallableButNoSubsetting :
                                bitmapOnly ? FontEmbeddingRight.InstallableButWithBitmapsOnly :
                                FontEmbeddingRight.Installable;
                        case 4:
                        case 6:
                            return
                                noSubsetting && bitmapOnly ? FontEmbeddingRight.PreviewAndPrintButNoSubsettingAndWithBitmapsOnly :
                                noSubsetting ? FontEmbeddingRight.PreviewAndPrintButNoSubsetting :
                                bitmapOnly ? FontEmbeddingRight.PreviewAndPrintButWithBitmapsOnly :
                                FontEmbeddingRight.PreviewAndPrint;
                        case 2:
                            return FontEmbeddingRight.RestrictedLicense;
                        case 3:
                        case 5:
                        case 7:
                            break;
                        case 8:
                        case 10:
                        case 12:
                        case 14:
                            return
                                noSubsetting && bitmapOnly ? FontEmbeddingRight.EditableButNoSubsettingAndWithBitmapsOnly :
                                noSubsetting ? FontEmbeddingRight.EditableButNoSubsetting :
                                bitmapOnly ? FontEmbeddingRight.EditableButWithBitmapsOnly :
                                FontEmbeddingRight.Editable;
                    }
                }
                return base.EmbeddingRights;
            }
        }
        /// <summary>
        /// Falls back to the shared empty provider, so callers always receive a provider rather
        /// than null.
        /// </summary>
        public override ICharacterToGlyphProvider CharacterToGlyph {
            get {
                var cmapTable = this[KnownTableTag.cmap] as cmapTable;
                return cmapTable != null ? cmapTable.CharacterToGlyph : RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.Tables.cmapTable.Empty;
            }
        }
        public int TableCount => tables.Count;
        /// <summary>
        /// Finds the index from the file's records when the font is file-backed, or from the table
        /// list otherwise, then goes through the index accessor, which may parse the table. Returns
        /// null when the tag is absent.
        /// </summary>
        public TrueTypeOpenFontTable this[uint tableTag] {
            get {
                int index;
                return
                    (File != null ? File.TableRecords.BinarySearch(tableTag, out index) :
                    tables.BinarySearch(tableTag, out index)) ? this[index] :
                    null;
            }
        }
        /// <summary>
        /// Loads a file table on first use with double-checked locking. Each slot is filled once
        /// and then read without the lock.
        /// </summary>
        TrueTypeOpenFontTable this[int index] {
            get {
                var r = tables[index];
                if (r == null) {
                    var dictionary = File.Tables;
                    // The lock is on the file-wide dictionary, so reads are serialized across
                    // every font sharing that file; the slot is checked again because another
                    // thread may have filled it while this one waited.
                    lock (dictionary) {
                        r = tables[index];
                        if (r == null) {
                            var record = File.TableRecords[index];
                            // Tables are keyed by file offset, so a record that points at an
                            // offset already parsed, for instance by another font of the same
                            // file, reuses that table object and attaches this font to it as well.
                            if (!dictionary.TryGetValue(record.offset, out r))
                            {
                                // A null entry marks this offset as being parsed until the
                                // finished table replaces it below.
                                dictionary.Add(record.offset, null);
                                r = TrueTypeOpenFontTable.Create(record.tableTag);
                                r.OnAddingToFont(this);
                                try {
                                    // Every declared dependency is loaded first through the tag
                                    // lookup. If one is missing or invalid, a FormatException is
                                    // thrown, and the catch below turns this table into an
                                    // InvalidTable.
                                    var dependencies = r.Dependencies;
                                    if (dependencies != null) {
                                        foreach (var dependendTableTag in dependencies) {
                                            var dependendTable = this[dependendTableTag];
                                            if (dependendTable == null || !dependendTable.IsValid)
                                                throw new FormatException();
                                        }
                                    }
                                    // Records longer than MaxReadLength are not copied into
                                    // memory; Read then receives a default reader and only the
                                    // declared length.
                                    if (record.length <= r.MaxReadLength) {
                                        using (var stream = TrueTypeOpenSharedStream.Open()) {
                                            stream.Reset();
                                            var length = TrueTypeOpenConvert.ToInt32(record.length);
                                            var reader = new TrueTypeOpenReader(stream);
                                            using (var fileStream = File.Open()) {
                                                // The buffer length is rounded up to a multiple of
                                                // 4, for example 10 becomes 12. If the file ends
                                                // inside that padding, the missing bytes are
                                                // zero-filled, but a read that is shorter than the
                                                // declared length is a FormatException.
                                                stream.Length = (length + 3) & ~3;
                                                fileStream.Position = record.offset;
                                                var total = stream.Write(fileStream, stream.Length);
                                                if (total < stream.Length) {
                                                    if (total >= length)
                                                        while (stream.Position < stream.Length)
                                                            stream.WriteByte(0);
                                                    else throw new FormatException();
                                                }
                                            }
                                            stream.Position = 0;
                                            r.Read(reader, record.length);
                                        }
                                    }
                                    else r.Read(default(TrueTypeOpenReader), record.length);
                                }
                                catch (Exception ex) {
                                    // Critical exceptions propagate. Any other failure detaches
                                    // the partly read table and stores an InvalidTable, so a
                                    // corrupt table leaves the rest of the font usable and shows
                                    // up through IsValid.
                                    if (ex.IsCritical()) {
                                        throw;
                                    }
                                    r.OnRemovedFromFont(this);
                                    r = new InvalidTable(record.tableTag);
                                    r.OnAddingToFont(this);
                                }
                                // Replaces the placeholder with the final table, which may be an
                                // InvalidTable, so later lookups at this offset reuse it.
                                dictionary[record.offset] = r;
                            }
                            else
                                r.OnAddingToFont(this);
                            tables[index] = r;
                        }
                    }
                }
                return r;
            }
        }
        /// <summary>
        /// Returns null both when the tag is absent and when the stored table is of another type,
        /// such as an InvalidTable.
        /// </summary>
        public TTable GetTable<TTable>(KnownTableTag tableTag) where TTable : TrueTypeOpenFontTable => this[(uint)tableTag] as TTable;
        /// <summary>
        /// Checks only for the presence of a record or entry without parsing anything, so a table
        /// that later turns out invalid still counts.
        /// </summary>
        public bool ContainsTable(uint tableTag) => File == null ? tables.BinarySearch(tableTag, out var index) : File.TableRecords.BinarySearch(tableTag, out index);
        public bool ContainsTable(KnownTableTag tableTag) => ContainsTable((uint)tableTag);
        public TrueTypeOpenFontTable AddNewTable(KnownTableTag tableTag) => AddNewTable((uint)tableTag);
        public TrueTypeOpenFontTable AddNewTable(uint tableTag) {
            var r = TrueTypeOpenFontTable.Create(tableTag);
            AddTable(r);
            return r;
        }
        /// <summary>
        /// A table whose tag is already present is ignored without notice and is not attached to
        /// this font. Otherwise it is inserted at the insertion point, which keeps the list sorted.
        /// </summary>
        public void AddTable(TrueTypeOpenFontTable table) {
            if (!tables.BinarySearch(table.TableTag, out var index)) {
                table.OnAddingToFont(this);
                tables.Insert(index, table);
            }
        }
        /// <summary>
        /// Returns false for an absent tag; the table is taken out of the list before it is told it
        /// has been removed.
        /// </summary>
        public bool RemoveTable(uint tableTag) {
            if (tables.BinarySearch(tableTag, out var index)) {
                var table = tables[index];
                tables.RemoveAt(index);
                table.OnRemovedFromFont(this);
                return true;
            }
            return false;
        }
        public bool RemoveTable(KnownTableTag tableTag) => RemoveTable((uint)tableTag);

        /// <summary>
        /// Derives style, stretch and weight from OS/2 when present, otherwise from the head or
        /// bhed macStyle bits, otherwise uses defaults. isMalformed is raised whenever a value had
        /// to be clamped or no table was found.
        /// </summary>
        internal override void ExtractStyleWeightStretch(out FontStyle style, out FontWeight weight, out FontStretch stretch, out bool isWWSConformant, out bool isMalformed, out StyleSimulations win32Styles) {
            isMalformed = false;
            if (this[KnownTableTag.OS2] is OS2Table os2Table)
            {
                var selection = os2Table.fsSelection;
                // The oblique bit 9 is tested before the italic bit 0, so a font with both set
                // reports Oblique.
                style = (selection & (1 << 9)) != 0 ? FontStyles.Oblique : ((selection & 1) != 0 ? FontStyles.Italic : FontStyles.Normal);
                var widthClass = os2Table.usWidthClass;
                if (widthClass < 1) {
                    widthClass = 1;
                    isMalformed = true;
                }
                else if (widthClass > 9) {
                    widthClass = 9;
                    isMalformed = true;
                }
                stretch = FontStretch.FromOpenTypeStretch(widthClass);
                var weightClass = os2Table.usWeightClass;
                // Weight classes 1 to 9 are treated as hundreds, for example 7 becomes 700.
                // Afterwards 0 is raised to 1 and values above 999 are lowered to 999, and both
                // cases are flagged malformed.
                if (weightClass >= 1 && weightClass <= 9)
                    weightClass *= 100;
                if (weightClass < 1) {
                    weightClass = 1;
                    isMalformed = true;
                }
                else if (weightClass > 999) {
                    weightClass = 999;
                    isMalformed = true;
                }
                weight = FontWeight.FromOpenTypeWeight(weightClass);
                // Bit 8 marks the family as following the weight/width/slope model. Bits 0 and 5
                // set the italic and bold style flags.
                isWWSConformant = (selection & 256) != 0;
                win32Styles = StyleSimulations.None;
                if ((selection & 1) != 0)
                    win32Styles |= StyleSimulations.ItalicSimulation;
                if ((selection & 32) != 0)
                    win32Styles |= StyleSimulations.BoldSimulation;
            }
            else {
                // The macStyle bits follow the head table layout: 1 bold, 2 italic, 32 condensed,
                // 64 extended.
                var headTable = this.GetTable<headTable>(KnownTableTag.head) ?? this.GetTable<bhedTable>(KnownTableTag.bhed);
                if (headTable != null) {
                    win32Styles = StyleSimulations.None;
                    var macStyle = headTable.macStyle;
                    if ((macStyle & 2) != 0) {
                        style = FontStyles.Italic;
                        win32Styles |= StyleSimulations.ItalicSimulation;
                    }
                    else
                        style = FontStyles.Normal;
                    stretch = (macStyle & 32) != 0 ? FontStretches.Condensed : (macStyle & 64) != 0 ? FontStretches.Expanded : FontStretches.Normal;
                    if ((macStyle & 1) != 0) {
                        weight = FontWeights.Bold;
                        win32Styles |= StyleSimulations.BoldSimulation;
                    }
                    else
                        weight = FontWeights.Normal;
                    isWWSConformant = false;
                }
                else {
                    style = FontStyles.Normal;
                    stretch = FontStretches.Normal;
                    weight = FontWeights.Normal;
                    isWWSConformant = false;
                    isMalformed = true;
                    win32Styles = StyleSimulations.None;
                }
            }
        }
        /// <summary>
        /// Null when there is no name table; the FontStringId value is used directly as the name
        /// ID.
        /// </summary>
        public override IEnumerable<KeyValuePair<CultureInfo, string>> GetStrings(FontStringId stringId) => this.GetTable<nameTable>(KnownTableTag.name)?.GetStrings((nameTable.NameID)(ushort)stringId);

        internal override IGlyphMetricsProvider NumberOfContours => this.GetTable<glyfTable>(KnownTableTag.glyf)?.NumberOfContours;
        /// <summary>
        /// These metric providers are null when their table is missing, so callers must handle
        /// null.
        /// </summary>
        public override IGlyphMetricsProvider AdvanceWidths => this.GetTable<hmtxTable>(KnownTableTag.hmtx)?.hMetrics;
        public override IGlyphMetricsProvider AdvanceHeights => this.GetTable<vmtxTable>(KnownTableTag.vmtx)?.advanceHeight;
        public override IGlyphMetricsProvider LeftSideBearings => this.GetTable<hmtxTable>(KnownTableTag.hmtx)?.leftSideBearings;
        public override IGlyphMetricsProvider RightSideBearings => throw new TODOException("Calculate this: rsb = aw - (lsb + xMax - xMin).");
        public override IGlyphMetricsProvider TopSideBearings => this.GetTable<vmtxTable>(KnownTableTag.vmtx)?.topSideBearing;
        public override IGlyphMetricsProvider BottomSideBearings => throw new TODOException("Calculate this: bottomSideBearing = advanceHeight - (topSideBearing + yMax - yMin).");
        public override IGlyphMetricsProvider DistancesFromHorizontalBaselineToBlackBoxBottom => throw new TODOException("Not sure, but this might be 'yMin' from 'glyf' table.");
        /// <summary>
        /// Without an OS/2 table, the default Panose and a charset of 0 are returned.
        /// </summary>
        public override Panose1 Panose => this.GetTable<OS2Table>(KnownTableTag.OS2)?.Panose ?? default(Panose1);
        public override byte Charset => this.GetTable<OS2Table>(KnownTableTag.OS2)?.Charset ?? 0;

        /// <summary>
        /// Passing no tag list means every table of this font is copied.
        /// </summary>
        public override GlyphFont Subset(ICollection<ushort> glyphs) => Subset(null, glyphs);
        /// <summary>
        /// For a file-backed font, each tag the format wants is copied into a new font.
        /// Glyph-dependent tables share one array of loca offsets, computed by whichever of them is
        /// reached first. Other tables are copied raw from the file through write-only wrappers.
        /// Those wrappers read from originalStream, so Save must run inside the using block.
        /// </summary>
        public override void SaveSubsetPdf(Stream fileStream, bool isSimpleFont, ICollection<int> glyphs) {
            if (File != null) {
                var result = new TrueTypeOpenFont();

                using (var originalStream = File.BaseFile.Open()) {
                    Array offsets = null;
                    foreach (var table in TrueTypeOpenConvert.GetPdfSubsetTableTags(Format, isSimpleFont)) {
                        var tag = table.Key;
                        int tableIndex;
                        if (File.TableRecords.BinarySearch(tag, out tableIndex)) {
                            switch ((KnownTableTag)tag) {
                                case KnownTableTag.head:
                                    if (offsets == null)
                                        offsets = this.GetTable<locaTable>(KnownTableTag.loca)?.SubsetOffsets(glyphs);
                                    var headTable = (headTable)this[tableIndex].CreateSubset(null);
                                    // A uint[] of offsets means long loca entries, so
                                    // indexToLocFormat is set to 1; any other array, or no array,
                                    // gives 0.
                                    headTable.indexToLocFormat = (short)(
                                        offsets is uint[] ? 1
                                        :
                                        0);
                                    result.AddTable(headTable);
                                    break;
                                case KnownTableTag.loca:
                                    if (offsets == null)
                                        offsets = ((locaTable)this[tableIndex]).SubsetOffsets(glyphs);
                                    result.AddTable(new locaTable() { offsets = offsets });
                                    break;
                                case KnownTableTag.glyf:
                                    if (offsets == null)
                                        offsets = this.GetTable<locaTable>(KnownTableTag.loca).SubsetOffsets(glyphs);
                                    result.AddTable(new glyfWriteOnlyTable(
                                        (glyfTable)this[tableIndex],
                                        offsets,
                                        File.TableRecords[tableIndex],
                                        originalStream));
                                    break;
                                case KnownTableTag.maxp:
                                    if (offsets == null)
                                        offsets = this.GetTable<locaTable>(KnownTableTag.loca)?.SubsetOffsets(glyphs);
                                    if (offsets != null) {
                                        var maxpTable = (maxpTable)this[tableIndex].CreateSubset(null);
                                        // loca holds one more offset than there are glyphs, so 5
                                        // offsets give numGlyphs 4.
                                        maxpTable.numGlyphs = (ushort)(offsets.Length - 1);
                                        result.AddTable(maxpTable);
                                    }
                                    else
                                        result.AddTable(new WriteOnlyTable(File.TableRecords[tableIndex], originalStream));
                                    break;
                                case KnownTableTag.hhea:
                                    if (offsets == null)
                                        offsets = this.GetTable<locaTable>(KnownTableTag.loca)?.SubsetOffsets(glyphs);
                                    if (offsets != null) {
                                        var hheaTable = (hheaTable)this[tableIndex].CreateSubset(null);
                                        // numberOfHMetrics can only shrink, to the new glyph
                                        // count; a smaller existing value is kept.
                                        hheaTable.numberOfHMetrics = Math.Min(hheaTable.numberOfHMetrics, (ushort)(offsets.Length - 1));
                                        result.AddTable(hheaTable);
                                    }
                                    else
                                        result.AddTable(new WriteOnlyTable(File.TableRecords[tableIndex], originalStream));
                                    break;
                                case KnownTableTag.hmtx:
                                    if (offsets == null)
                                        offsets = this.GetTable<locaTable>(KnownTableTag.loca)?.SubsetOffsets(glyphs);
                                    if (offsets != null)
                                        result.AddTable(((hmtxTable)this[tableIndex]).CreateSubset(offsets.Length - 1));
                                    else
                                        result.AddTable(new WriteOnlyTable(File.TableRecords[tableIndex], originalStream));
                                    break;
                                case KnownTableTag.cmap:
                                    var cmapTable = (cmapTable)this[tableIndex];
                                    // The rewritten cmap keeps three fixed platform/encoding keys
                                    // plus the table's main subtable key, discarding the others.
                                    result.AddTable(new cmapWriteOnlyTable(cmapTable, subtables => {
                                        subtables.Clear();
                                        subtables.Add(new cmapTable.SubtableKey(3, 1, 0));
                                        subtables.Add(new cmapTable.SubtableKey(3, 0, 0));
                                        subtables.Add(new cmapTable.SubtableKey(1, 0, 0));
                                        subtables.Add(cmapTable.MainSubtableKey);
                                    }, File.TableRecords[tableIndex], originalStream));
                                    break;
                                default:
                                    result.AddTable(new WriteOnlyTable(File.TableRecords[tableIndex], originalStream));
                                    break;
                            }
                        }
                        else if (table.Value) {
                            result = this;
                            break;
                        }
                    }
                    result.Save(fileStream);
                }
            }
            else {
                // An in-memory font has no file to copy raw bytes from, so it is subset table by
                // table with no glyph list.
                Subset(TrueTypeOpenConvert.GetPdfSubsetTableTags(Format, isSimpleFont), null).Save(fileStream);
            }
        }
        /// <summary>
        /// Tags that this font lacks are skipped. A null tag list copies every table, in tag order.
        /// </summary>
        public TrueTypeOpenFont Subset(IEnumerable<KeyValuePair<uint, bool>> tableTags, ICollection<ushort> glyphs) {
            var result = new TrueTypeOpenFont();

            if (tableTags != null) {
                foreach (var table in tableTags) {
                    var originalTable = this[table.Key];
                    if (originalTable != null)
                        result.SubsetTable(originalTable, glyphs);
                }
            }
            else foreach (var originalTable in this)
                    result.SubsetTable(originalTable, glyphs);

            return result;
        }

        /// <summary>
        /// Does nothing when this font already holds the tag, so a dependency shared by several
        /// tables is copied once. Each dependency is copied from the source table's own font before
        /// the dependent table, and the copy is attached before its Subset call runs.
        /// </summary>
        void SubsetTable(TrueTypeOpenFontTable table, ICollection<ushort> glyphs) {
            var resultTable = this[table.TableTag];
            if (resultTable == null) {
                var dependencies = table.Dependencies;
                if (dependencies != null)
                    foreach (var dependentTableTag in dependencies) {
                        var dependentTable = table.Font[dependentTableTag];
                        SubsetTable(dependentTable, glyphs);
                    }
                resultTable = table.CreateSubset(glyphs);
                AddTable(resultTable);
                resultTable.Subset(table, glyphs);
            }
        }

        /// <summary>
        /// The header takes 12 bytes plus 16 per table record. Table data is written after that
        /// area first, because each record needs the table's offset and checksum; for 10 tables the
        /// data starts at 172. The header is then built in the shared buffer, copied to position 0,
        /// and left in the buffer for the checksum step.
        /// </summary>
        public override void Save(Stream fileStream) {
            fileStream.Position = 12 + (TableCount << 4);
            var tableRecords = WriteTables(fileStream);

            fileStream.Position = 0;
            using (var stream = TrueTypeOpenSharedStream.Open()) {
                stream.Reset();
                stream.Length = 12 + (tableRecords.Length << 4);
                WriteOffsetTable(tableRecords, new TrueTypeOpenWriter(stream));

                stream.Position = 0;
                stream.Read(fileStream, stream.Length);
                UpdateHeadCheckSumAdjustment(fileStream, tableRecords, stream);
            }
        }

        /// <summary>
        /// The header declares a version tag taken from Format and the table count. Records are
        /// written in array order, which is tag order even when the data itself was written in
        /// another order.
        /// </summary>
        internal void WriteOffsetTable(TableRecord[] tableRecords, TrueTypeOpenWriter writer) {
            new OffsetTable(
                TrueTypeOpenConvert.ToFontFileTag(Format),
                TrueTypeOpenConvert.ToUInt16(tableRecords.Length)).Write(writer);
            for (var index = 0; index < tableRecords.Length; index++)
                tableRecords[index].Write(writer);
        }
        /// <summary>
        /// The whole-file sum is the header's checksum plus each table's checksum. The head
        /// checksum excludes its own adjustment field. The adjustment is the constant minus that
        /// sum, wrapping as uint. It is stored on the head object and patched into the file at
        /// head's offset + 8. WriteTables has already loaded every slot, so searching tables finds
        /// head in file-backed fonts too.
        /// </summary>
        void UpdateHeadCheckSumAdjustment(Stream fileStream, TableRecord[] tableRecords, TrueTypeOpenSharedStream stream) {
            if (tables.BinarySearch((uint)KnownTableTag.head, out var headIndex) || tables.BinarySearch((uint)KnownTableTag.bhed, out headIndex)) {
                stream.Position = 0;
                var checkSum = stream.CalculateCheckSum(false);

                for (var index = 0; index < tableRecords.Length; index++)
                    checkSum += (int)tableRecords[index].checkSum;
                var checkSumAdjustment = (uint)(0xB1B0AFBA - checkSum);

                ((headTable)this[headIndex]).checkSumAdjustment = checkSumAdjustment;

                stream.Position = 0;
                stream.Length = 4;
                new TrueTypeOpenWriter(stream).WriteUInt32(checkSumAdjustment);
                stream.Position = 0;
                fileStream.Position = tableRecords[headIndex].offset + 8;
                stream.Read(fileStream, 4);
            }
        }
        /// <summary>
        /// Tables are written first in the format's preferred order, then any left over in index
        /// order. Each record lands at its table's index, so the record array stays in tag order. A
        /// default tag marks a slot not yet written. fileTables lets several fonts share one
        /// written copy of the same table object.
        /// </summary>
        internal TableRecord[] WriteTables(Stream fileStream, IDictionary<TrueTypeOpenFontTable, TableRecord> fileTables = null) {
            var tableRecords = new TableRecord[TableCount];

            var written = 0;

            var order = TrueTypeOpenConvert.GetOptimizedTableOrder(Format);
            if (order != null)
                foreach (var tableTag in order) {
                    if (written >= tableRecords.Length)
                        break;
                    int index;
                    if (File != null ? File.TableRecords.BinarySearch(tableTag, out index) : tables.BinarySearch(tableTag, out index)) {
                        tableRecords[index] = WriteTable(this[index], fileStream, fileTables);
                        written++;
                    }
                }
            if (written < tableRecords.Length)
                for (var index = 0; index < tableRecords.Length; index++)
                    if (tableRecords[index].tableTag == default(uint))
                        tableRecords[index] = WriteTable(this[index], fileStream, fileTables);

            return tableRecords;
        }
        /// <summary>
        /// Reuses the recorded entry when this table object was already written. Otherwise it
        /// serializes the table into the shared buffer, pads it and computes a checksum unless the
        /// table supplied its own, and appends it at the stream's current position.
        /// </summary>
        static TableRecord WriteTable(TrueTypeOpenFontTable table, Stream fileStream, IDictionary<TrueTypeOpenFontTable, TableRecord> fileTables) {
            TableRecord result;
            if (fileTables == null || !fileTables.TryGetValue(table, out result)) {
                uint length, checkSum, offset;
                using (var stream = TrueTypeOpenSharedStream.Open()) {
                    stream.Reset();
                    var writer = new TrueTypeOpenWriter(stream);
                    length = table.Write(writer, out var computedCheckSum);
                    if (!computedCheckSum.HasValue) {
                        stream.WritePadding();
                        stream.Position = 0;
                        // For head and bhed the flag is true, so the checksum leaves out the
                        // checkSumAdjustment field, which is filled in only after every table is
                        // written.
                        checkSum = (uint)stream.CalculateCheckSum(table.TableTag == (uint)KnownTableTag.head || table.TableTag == (uint)KnownTableTag.bhed);
                    }
                    else checkSum = computedCheckSum.Value;
                    offset = TrueTypeOpenConvert.ToUInt32(fileStream.Position);
                    stream.Position = 0;
                    stream.Read(fileStream, stream.Length);
                }
                result = new TableRecord(table.TableTag, checkSum, offset, length);
                fileTables?.Add(table, result);
            }
            return result;
        }
        /// <summary>
        /// Builds the PDF font information from the name, style, OS/2, head, hhea and post data.
        /// Without head the bounding box is all zeros, and without post the italic angle is -12 for
        /// any slanted style and 0 otherwise.
        /// </summary>
        protected override PdfFontInfo CreatePdfFontInfo() {
            var macFontName = LocalizedStringsHelper.GetPrimaryEnglishEntry(GetStrings(FontStringId.PostScriptName));

            ExtractStyleWeightStretch(out var fontStyle, out var fontWeight, out var fontStretch, out var isWWSConformant, out var isMalformed, out var win32Styles);

            var postTable = this.GetTable<postTable>(KnownTableTag.post);
            var headTable = this.GetTable<headTable>(KnownTableTag.head);
            var os2Table = this.GetTable<OS2Table>(KnownTableTag.OS2);
            var hheaTable = this.GetTable<hheaTable>(KnownTableTag.hhea);

            PdfFontInfo.FontFlags flags = PdfFontInfo.FontFlags.None;
            var panoseFamily = Panose.FamilyKind;
            // Fixed pitch comes from the post table flag or from a Panose monospace family; the
            // serif and script flags come only from Panose.
            if ((postTable != null && postTable.isFixedPitch != 0) || panoseFamily == FontFamilyKind.Monospace)
                flags |= PdfFontInfo.FontFlags.FixedPitch;
            if (panoseFamily == FontFamilyKind.Serif)
                flags |= PdfFontInfo.FontFlags.Serif;

            var isSymbol = Symbol;
            // The symbolic and nonsymbolic flags exclude each other, so exactly one of them is
            // set.
            if (isSymbol)
                flags |= PdfFontInfo.FontFlags.Symbolic;
            else
                flags |= PdfFontInfo.FontFlags.Nonsymbolic;

            if (panoseFamily == FontFamilyKind.Cursive)
                flags |= PdfFontInfo.FontFlags.Script;

            // Oblique also counts as italic here, because the test is for any style other than
            // Normal.
            if (fontStyle != FontStyles.Normal)
                flags |= PdfFontInfo.FontFlags.Italic;

            var fontBBoxXMin = 0;
            var fontBBoxYMin = 0;
            var fontBBoxXMax = 0;
            var fontBBoxYMax = 0;
            if (headTable != null) {
                fontBBoxXMin = headTable.xMin;
                fontBBoxYMin = headTable.yMin;
                fontBBoxXMax = headTable.xMax;
                fontBBoxYMax = headTable.yMax;
            }

            int fontAscender, fontDescender, lineGap;
            if (UseTypographicLineMetrics) {
                fontAscender = Ascender;
                fontDescender = Descender;
                lineGap = LineGap;
            }
            else {
                fontAscender = Win32Ascender;
                fontDescender = -Win32Descender;
                lineGap = Win32LineGap;
            }
            // The stem width is estimated as the weight divided by 5, for example 700 gives 140
            // and 400 gives 80.
            var stemV = (fontWeight.ToOpenTypeWeight()) / 5;
            string fontFamily = null;
            var familyNames = GetStrings(FontStringId.FamilyName);
            if (familyNames != null) {
                var familyName = LocalizedStringsHelper.GetEnglishOrHighestEntry(familyNames, false, true);
                // When no suitable family name exists, the Windows family name is tried next;
                // fontFamily stays null when there is no name table at all.
                if (familyName.Value == null)
                {
                    familyNames = GetStrings(FontStringId.Win32FamilyName);
                    familyName = LocalizedStringsHelper.GetEnglishOrHighestEntry(familyNames, false, true);
                }
                fontFamily = familyName.Value;
            }
            int? xHeight = null, avgCharWidth = null;
            if (os2Table != null) {
                xHeight = os2Table.sxHeight;
                avgCharWidth = os2Table.xAvgCharWidth;
            }
            return new PdfFontInfo(Format, isSymbol, CharacterToGlyph, UnitsPerEm, AdvanceWidths, EmbeddingRightsOpenType, Save, SaveSubsetPdf, macFontName.Value, flags,
                fontBBoxXMin, fontBBoxYMin, fontBBoxXMax, fontBBoxYMax,
                postTable != null ? postTable.italicAngle : fontStyle == FontStyles.Normal ? 0 : -12,
                fontAscender, fontDescender, CapsHeight, stemV, fontFamily,
                fontStretch == FontStretches.Normal ? (FontStretch?)null : fontStretch,
                fontWeight == FontWeights.Normal ? (FontWeight?)null : fontWeight,
                lineGap, xHeight, null, avgCharWidth, hheaTable != null ? hheaTable.advanceWidthMax : (int?)null, null);
        }

        protected override FontDescriptor CreateFontDescriptor() => new TrueTypeOpenFontDescriptor(this);
        /// <summary>
        /// Copies every valid table into a new font, then adds what is missing. An empty cmap is
        /// added when there is none, and its symbol state then comes from the descriptor. Names are
        /// added for family (ID 1) and PostScript name (ID 6), plus more for OpenXML embedding. An
        /// OS/2 table is built when absent. The result is saved to bytes.
        /// </summary>
        internal byte[] CreateValidTrueTypeOpenFont(IFontDescriptor fontDescriptor = null, bool forOpenXmlEmbedding = false) {
            var result = new TrueTypeOpenFont();

            foreach (var table in this)
                if (table.IsValid)
                    result.AddTable(table.CreateSubset(null));

            bool isSymbol;
            if (!ContainsTable(KnownTableTag.cmap)) {
                result.AddTable(new cmapTable(1, null));
                isSymbol = fontDescriptor?.IsSymbolic == true;
            }
            else
                isSymbol = Symbol;

            nameTable nameTable;
            if ((nameTable = result.GetTable<nameTable>(KnownTableTag.name)) == null) {
                result.AddTable(nameTable = new nameTable(fontDescriptor?.PostScriptName ?? "TrueTypeSubset", isSymbol));
            }
            else {
                nameTable.Add((nameTable.NameID)1, isSymbol, fontDescriptor?.FontFamilyName ?? string.Empty);
                nameTable.Add((nameTable.NameID)6, isSymbol, fontDescriptor?.PostScriptName ?? "TrueTypeSubset");
            }

            if (forOpenXmlEmbedding) {
                nameTable.AddMacintosh((nameTable.NameID)1, fontDescriptor?.FontFamilyName ?? string.Empty);
                nameTable.Add((nameTable.NameID)4, isSymbol, string.Empty);
                nameTable.Add((nameTable.NameID)3, isSymbol, string.Empty);
                nameTable.Add((nameTable.NameID)2, isSymbol, "Regular");
            }

            OS2Table os2Table;
            if ((os2Table = result.GetTable<OS2Table>(KnownTableTag.OS2)) == null) {
                // A synthesized OS/2 allows preview and print embedding (fsType 4); for OpenXML it
                // becomes version 1 and editable (8), with weight and width defaulting to 400 and
                // 5.
                result.AddTable(os2Table = new OS2Table() { fsType = 0x4 });
                if (forOpenXmlEmbedding) {
                    os2Table.version = 1;
                    os2Table.usWeightClass = TrueTypeOpenConvert.ToUInt16(fontDescriptor?.Weight ?? 400);
                    os2Table.usWidthClass = TrueTypeOpenConvert.ToUInt16(fontDescriptor?.Stretch ?? 5);
                    os2Table.fsType = 8;
                    // Reads unitsPerEm from head without a null check, so this path needs the
                    // source font to carry a valid head table.
                    var unitsPerEm = result.GetTable<headTable>(KnownTableTag.head).unitsPerEm;
                    // Starts from the regular bit 0x40. Italic adds the italic and oblique bits
                    // (0x201) and weight above 550 adds bold (0x20), each clearing the regular
                    // bit. Example: weight 700 italic gives 0x221.
                    var selection = 0x40;
                    if (fontDescriptor?.Italic == true) {
                        selection |= 0x201;
                        selection &= ~0x40;
                    }
                    if (os2Table.usWeightClass > 550) {
                        selection |= 0x20;
                        selection &= ~0x40;
                    }
                    os2Table.fsSelection = TrueTypeOpenConvert.ToUInt16(selection);
                    // Ascent and descent are fractions of the em, rounded half up: 0.8 × 2048 +
                    // 0.5 truncates to 1638, and 0.2 × 2048 + 0.5 to 410.
                    os2Table.usWinAscent = TrueTypeOpenConvert.ToUInt16((int)(((fontDescriptor?.Ascent ?? .8) * unitsPerEm) + 0.5));
                    os2Table.usWinDescent = TrueTypeOpenConvert.ToUInt16((int)(((fontDescriptor?.Descent ?? .2) * unitsPerEm) + 0.5));
                    // Symbol fonts get only the top bit of the first code-page range.
                    if (isSymbol)
                        os2Table.ulCodePageRange1 = 0x80000000;
                }
            }

            using (var stream = new MemoryStream()) {
                result.Save(stream);
                return stream.ToArray();
            }
        }
        /// <summary>
        /// Captures metrics once, at construction, in the form the font descriptor base expects.
        /// head and OS/2 are read without null checks, so the font must carry both; hhea is needed
        /// on several fallback paths.
        /// </summary>
        sealed class TrueTypeOpenFontDescriptor : FontDescriptor {
            readonly TrueTypeOpenFont font;
            readonly ICharacterToGlyphProvider characterToGlyph;
            readonly IGlyphMetricsProvider advanceWidths;

            internal TrueTypeOpenFontDescriptor(TrueTypeOpenFont font) {
                this.font = font;
                characterToGlyph = font.CharacterToGlyph;
                advanceWidths = font.AdvanceWidths;

                var macFontName = LocalizedStringsHelper.GetPrimaryEnglishEntry(font.GetStrings(FontStringId.PostScriptName));

                if (macFontName.Value != null)
                    FontName = macFontName.Value;

                var postTable = font.GetTable<postTable>(KnownTableTag.post);
                var headTable = font.GetTable<headTable>(KnownTableTag.head);
                var os2Table = font.GetTable<OS2Table>(KnownTableTag.OS2);
                var hheaTable = font.GetTable<hheaTable>(KnownTableTag.hhea);

                XMin = headTable.xMin;
                YMin = headTable.yMin;
                XMax = headTable.xMax;
                YMax = headTable.yMax;

                if (postTable != null) {
                    // The post italic angle is a 16.16 fixed-point value, so -786432 becomes -12
                    // degrees.
                    ItalicAngle = postTable.italicAngle / 65536f;
                    UnderlinePosition = postTable.underlinePosition;
                    UnderlineThickness = postTable.underlineThickness;
                }

                StrikeoutPosition = os2Table.yStrikeoutPosition;
                StrikeoutSize = os2Table.yStrikeoutSize;

                UnitsPerEm = headTable.unitsPerEm;

                var typo = (os2Table.fsSelection & 0x80) != 0;

                // With the typographic bit, the typographic ascender is used. Without it, a
                // nonzero sTypoAscender selects winAscent, and a zero one falls back to hhea.
                Ascender = typo ? os2Table.sTypoAscender : os2Table.sTypoAscender != 0 ? os2Table.usWinAscent : hheaTable.ascender;
                if (typo)
                    Descender = os2Table.sTypoDescender;
                else if (os2Table.sTypoDescender != 0) {
                    // Gives the Windows descent the sign of the hhea descender. A positive result
                    // is forced negative: when winDescent is at most the em size it is simply
                    // negated, for example 300 becomes -300; otherwise it becomes winDescent -
                    // 65536. A zero hhea descender yields 0.
                    Descender = Math.Abs((int)os2Table.usWinDescent) * Math.Sign(hheaTable.descender);
                    if (Descender > 0)
                        Descender = os2Table.usWinDescent <= headTable.unitsPerEm ? -os2Table.usWinDescent : os2Table.usWinDescent - 65536;
                }
                else
                    Descender = hheaTable.descender;
                Leading = typo ? os2Table.sTypoLineGap : hheaTable.lineGap;

                // Cap and x heights are trusted only from OS/2 version 2 or later and only when
                // nonzero. Otherwise the cap height is the hhea ascender and the x-height is 66%
                // of Ascender, for example 800 gives 528.
                CapHeight = os2Table.version >= 2 && os2Table.sCapHeight != 0 ? os2Table.sCapHeight : hheaTable.ascender;
                XHeight = os2Table.version >= 2 && os2Table.sxHeight != 0 ? os2Table.sxHeight : (int)(0.66f * Ascender);
            }
            /// <summary>
            /// Characters without a mapping return glyph 0.
            /// </summary>
            public override int CharCodeToGlyphIndex(int value) => characterToGlyph.TryGet(value, out var result) ? result : 0;
            public override int GlyphIndexToWidth(int glyphIndex) => advanceWidths[glyphIndex];
            /// <summary>
            /// A CID font is saved as a non-simple subset, hence the negation.
            /// </summary>
            public override byte[] CreateFontSubSet(ICollection<int> glyphs, bool cidFont) {
                using (var stream = new MemoryStream()) {
                    font.SaveSubsetPdf(
                        stream,
                        !cidFont,
                        glyphs);
                    return stream.ToArray();
                }
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        TrueTypeOpenFont ITrueTypeOpenFontTableParent.Font {
            // A standalone font is its own single table parent.
            get => this;
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<TrueTypeOpenFont> ITrueTypeOpenFontTableParent.Fonts {
            get { yield return this; }
        }
        ITrueTypeOpenFontTableParent ITrueTypeOpenFontTableParent.Add(TrueTypeOpenFont font) {
            // Sharing a table with a second font turns the single parent into a collection holding
            // both fonts.
            return new TrueTypeOpenFontTableParentCollection() { this, font };
        }
        ITrueTypeOpenFontTableParent ITrueTypeOpenFontTableParent.Remove(TrueTypeOpenFont font) {
            return null;
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool ICollection<TrueTypeOpenFontTable>.IsReadOnly {
            // File-backed fonts report read-only because their fixed-size slot array cannot grow
            // or shrink.
            get => File != null;
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int ICollection<TrueTypeOpenFontTable>.Count {
            get => TableCount;
        }
        void ICollection<TrueTypeOpenFontTable>.Add(TrueTypeOpenFontTable item) {
            AddTable(item);
        }
        /// <summary>
        /// Removes only when this exact instance is stored under its tag; another table with the
        /// same tag is left alone.
        /// </summary>
        bool ICollection<TrueTypeOpenFontTable>.Remove(TrueTypeOpenFontTable item) {
            return item != null && this[item.TableTag] == item ? RemoveTable(item.TableTag) : false;
        }
        void ICollection<TrueTypeOpenFontTable>.Clear() {
            // Removing from the end each time avoids shifting the rest of the list.
            while (TableCount > 0)
                RemoveTable(tables[tables.Count - 1].TableTag);
        }
        bool ICollection<TrueTypeOpenFontTable>.Contains(TrueTypeOpenFontTable item) {
            return item != null && this[item.TableTag] == item;
        }
        void ICollection<TrueTypeOpenFontTable>.CopyTo(TrueTypeOpenFontTable[] array, int arrayIndex) {
            // Enumerating loads every table, and there are no bounds checks beyond those of the
            // array indexer.
            foreach (var item in this)
                array[arrayIndex++] = item;
        }
        IEnumerator<TrueTypeOpenFontTable> IEnumerable<TrueTypeOpenFontTable>.GetEnumerator() {
            // The count is taken once, and each item goes through the index accessor, so
            // enumerating a file-backed font parses any tables not yet read.
            var count = TableCount;
            for (var index = 0; index < count; index++)
                yield return this[index];
        }
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
            var count = TableCount;
            for (var index = 0; index < count; index++)
                yield return this[index];
        }
    }
}
