/*
 * Represents one sfnt-structured font as a set of tables kept sorted by tag, either backed by a
 * font file or built in memory. File-backed fonts hold a fixed-size slot array parallel to the
 * file's table records. They load each table lazily on first lookup and share loaded tables
 * through the file's offset-keyed cache under a lock. In-memory fonts hold a growable list filled
 * through AddTable. The metric, style and embedding properties read the OS/2, hhea, head, post,
 * cmap and name tables again on each access. Subsetting copies or rebuilds tables into a new
 * in-memory font, and Save writes the tables, then the table directory, then patches the head
 * checksum adjustment.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Media;
using RalsaLin.Collections;
using RalsaLin.Drawing.Legacy;
using RalsaLin.Drawing.Text.Fonts.IO;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen
{
    /// <summary>
    /// Specifies a collection of tables and enables management and subsetting of fonts.
    /// </summary>
    /// <remarks>The fonts were referenced during the development of this class: MS Gothic, Consolas, Source Code Pro,
    /// Microsoft YaHei, Microsoft JhengHei, Microsoft JhengHei UI, Lucida Sans Unicode, Malgun Gothic, Segoe UI Historic, Microsoft Tai Le,
    /// KaiTi, PMingLiU, Meiryo, Simsun, NSimsun, Microsoft New Tai Lue, Fangsong, Plantagenet Cherokee, MingLiU,
    /// and a random subset of font collection "M+ Font".
    /// </remarks>
    internal sealed class TrueTypeOpenFont : GlyphFont, ICollection<TrueTypeOpenFontTable>, ITrueTypeOpenFontTableParent
    {
        /// <summary>
        /// Table slots ordered by tag. For a file-backed font this is an array as long as
        /// File.TableRecords, where slot i holds the table for record i, or null until that table
        /// is first loaded. For an in-memory font it is a List that only AddTable fills, so its
        /// entries are never null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IList<TrueTypeOpenFontTable> tables;

        /// <summary>
        /// Gets the file that contains this font.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public TrueTypeOpenFontFile File { get; }

        /// <summary>
        /// Gets the collection that contains this font.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public TrueTypeOpenCollectionFont Collection { get; private set; }
        /// <summary>
        /// Internal setter for Collection; until it is called, Collection stays null.
        /// </summary>
        internal void SetCollection(TrueTypeOpenCollectionFont value) { Collection = value; }

        /// <summary>
        /// Creates a file-backed font whose slots all start empty; each table is read from the file
        /// only when the private indexer first asks for it.
        /// </summary>
        internal TrueTypeOpenFont(TrueTypeOpenFontFile file)
        {
            File = file;
            // The array length fixes the table count to the file's record count. Arrays are
            // fixed-size, so on this font AddTable and RemoveTable hit NotSupportedException from
            // Insert and RemoveAt.
            tables = new TrueTypeOpenFontTable[file.TableRecords.Length];
        }

        /// <summary>
        /// Creates a new, empty instance of <see cref="TrueTypeOpenFont"/>.
        /// </summary>
        public TrueTypeOpenFont()
        {
            // With no File, lookups binary-search this list itself, so it must stay sorted by tag;
            // AddTable keeps that order by inserting at the position the search reports.
            tables = new List<TrueTypeOpenFontTable>();
        }

        #region GlyphFont Overrides

        /// <summary>
        /// Gets the file that contains this glyph font.
        /// </summary>
        protected override FontFile FileCore => File;

        /// <summary>
        /// Gets the collection that contains this glyph font.
        /// </summary>
        protected override CollectionGlyphFont CollectionCore => Collection;

        /// <summary>
        /// Gets a value that determines what kind of glyph font this instance represents.
        /// </summary>
        public override FontFormat Format
        {
            // The checks run in a fixed precedence: a font holding both glyf and CFF is reported
            // as TrueType, and bitmap tables decide the format only when neither outline table
            // exists. The result is recomputed from tag searches on every call, so adding or
            // removing tables in an in-memory font changes it.
            get
            {
                if (ContainsTable(KnownTableTag.glyf))
                    return FontFormat.TrueType;

                if (ContainsTable(KnownTableTag.CFF))
                    return FontFormat.OpenType;

                if (ContainsTable(KnownTableTag.EBDT) || ContainsTable(KnownTableTag.CBDT) || ContainsTable(KnownTableTag.sbix))
                    return FontFormat.Bitmap;

                if (ContainsTable(KnownTableTag.bhed))
                    return FontFormat.BitmapApple;

                return FontFormat.Unknown;
            }
        }

        /// <summary>
        /// Gets a value that determines whether the text line metric settings
        /// shall use typographic settings or GDI settings (win32 settings).
        /// </summary>
        protected override bool UseTypographicLineMetrics {
            // With no OS/2 table this returns true, so Ascender, Descender and LineGap then fall
            // back to the hhea values. Otherwise bit 0x0080 of fsSelection decides, the same bit
            // that Height, Baseline and LineSpacing test.
            get {
                var os2 = GetTable<OS2Table>(KnownTableTag.OS2);
                return os2 == null || (os2.fsSelection & 0x0080) != 0;
            }
        }

        /// <summary>
        /// Gets the recommended typographic ascender of the font (unit: EM).
        /// </summary>
        internal override int Ascender => GetTable<OS2Table>(KnownTableTag.OS2)?.sTypoAscender ?? MacAscender;

        /// <summary>
        /// Gets the recommended typographic descender of the font (unit: EM).
        /// </summary>
        internal override int Descender => GetTable<OS2Table>(KnownTableTag.OS2)?.sTypoDescender ?? MacDescender;

        /// <summary>
        /// Gets the recommended typographic line gap of the font (unit: EM).
        /// </summary>
        protected override int LineGap => GetTable<OS2Table>(KnownTableTag.OS2)?.sTypoLineGap ?? MacLineGap;

        /// <summary>
        /// Gets the apple ascender of this <see cref="TrueTypeOpenFont"/> (unit: EM).
        /// </summary>
        protected override int MacAscender => GetTable<hheaTable>(KnownTableTag.hhea)?.ascender ?? 0;

        /// <summary>
        /// Gets the apple descender of this <see cref="TrueTypeOpenFont"/> (unit: EM).
        /// </summary>
        protected override int MacDescender => GetTable<hheaTable>(KnownTableTag.hhea)?.descender ?? 0;

        /// <summary>
        /// Gets the apple line gap of this <see cref="TrueTypeOpenFont"/> (unit: EM).
        /// </summary>
        protected override int MacLineGap => GetTable<hheaTable>(KnownTableTag.hhea)?.lineGap ?? 0;

        /// <summary>
        /// Gets the win32 table ascender of this <see cref="TrueTypeOpenFont"/> (unit: EM).
        /// </summary>
        protected override int Win32Ascender => GetTable<OS2Table>(KnownTableTag.OS2)?.usWinAscent ?? 0;

        /// <summary>
        /// Gets the win32 table descender of this <see cref="TrueTypeOpenFont"/> (unit: EM).
        /// </summary>
        protected override int Win32Descender => GetTable<OS2Table>(KnownTableTag.OS2)?.usWinDescent ?? 0;

        /// <summary>
        /// Gets the win32 table line gap of this <see cref="TrueTypeOpenFont"/> (unit: EM).
        /// </summary>
        protected override int Win32LineGap {
            // Reports how much taller the hhea line is than the Windows ascent plus descent, never
            // less than 0. Example: hhea ascender 800, descender -200 and lineGap 100 give 1100;
            // usWinAscent 900 plus usWinDescent 150 give 1050; the gap is 50. A Windows sum of
            // 1150 would clamp the result to 0. Without both OS/2 and hhea the gap is 0.
            get {
                var os2 = GetTable<OS2Table>(KnownTableTag.OS2);
                if (os2 != null)
                {
                    var hhea = GetTable<hheaTable>(KnownTableTag.hhea);
                    if (hhea != null)
                        return Math.Max(hhea.ascender - hhea.descender + hhea.lineGap - (os2.usWinAscent + os2.usWinDescent), 0);
                }

                return 0;
            }
        }

        /// <summary>
        /// Gets font height (unit: EM).
        /// </summary>
        public override int Height {
            // Uses the Windows extents when fsSelection bit 0x0080 is clear and the typographic
            // extents when it is set, then falls back to hhea, then to 0. OpenType stores the
            // typographic and hhea descenders as negative values but usWinDescent as a positive
            // distance. That is why one case subtracts and the other adds: 800 - (-200) and 800 +
            // 200 both give 1000.
            get {
                var os2 = GetTable<OS2Table>(KnownTableTag.OS2);
                if (os2 != null)
                {
                    if ((os2.fsSelection & 0x0080) == 0)
                        return os2.usWinAscent + os2.usWinDescent;

                    return os2.sTypoAscender - os2.sTypoDescender;
                }

                var hhea = GetTable<hheaTable>(KnownTableTag.hhea);
                if (hhea != null)
                    return hhea.ascender - hhea.descender;

                return 0;
            }
        }

        /// <summary>
        /// Gets font baseline (unit: EM).
        /// </summary>
        public override int Baseline {
            // Returns the ascent from the same source that Height picks, so it is the distance
            // from the line top to the baseline under either metric set; without OS/2 or hhea it
            // is 0.
            get {
                var os2 = GetTable<OS2Table>(KnownTableTag.OS2);
                if (os2 != null)
                {
                    if ((os2.fsSelection & 0x0080) == 0)
                        return os2.usWinAscent;

                    return os2.sTypoAscender;
                }

                var hhea = GetTable<hheaTable>(KnownTableTag.hhea);
                if (hhea != null)
                    return hhea.ascender;

                return 0;
            }
        }

        /// <summary>
        /// Gets font baseline with half line gap (unit: EM).
        /// </summary>
        public override double BaselineWithHalfLineGap {
            // Places the baseline half a line gap lower than Baseline does. In the Windows case
            // the gap is the Win32LineGap formula: with usWinAscent 900, usWinDescent 150 and an
            // hhea line of 1100, the result is 900 + 50 * 0.5 = 925. Without hhea in that case,
            // the plain usWinAscent is returned.
            get {
                var os2 = GetTable<OS2Table>(KnownTableTag.OS2);
                if (os2 != null)
                {
                    if ((os2.fsSelection & 0x0080) == 0) {
                        var hhea = GetTable<hheaTable>(KnownTableTag.hhea);
                        if (hhea != null)
                            return os2.usWinAscent + Math.Max(hhea.ascender - hhea.descender + hhea.lineGap - (os2.usWinAscent + os2.usWinDescent), 0) * 0.5;

                        return os2.usWinAscent;
                    }

                    return os2.sTypoAscender + (os2.sTypoLineGap * 0.5);
                }

                var hhea2 = GetTable<hheaTable>(KnownTableTag.hhea);
                if (hhea2 != null)
                    return hhea2.ascender + (hhea2.lineGap * 0.5);

                return 0;
            }
        }

        /// <summary>
        /// Gets the line spacing (distance between baselines) (unit: EM).
        /// </summary>
        public override int LineSpacing {
            // In the Windows case the sum usWinAscent + usWinDescent is raised to the full hhea
            // line height when that is larger. With the Win32LineGap numbers the result is
            // max(1050, 1100) = 1100, and it stays 1150 when the Windows sum is 1150. The
            // typographic and hhea-only cases add the line gap to ascender minus descender.
            get {
                var os2 = GetTable<OS2Table>(KnownTableTag.OS2);
                if (os2 != null)
                {
                    if ((os2.fsSelection & 0x0080) == 0)
                    {
                        var ls = os2.usWinAscent + os2.usWinDescent;
                        var hhea = GetTable<hheaTable>(KnownTableTag.hhea);
                        if (hhea != null) ls += Math.Max(0, hhea.ascender - hhea.descender + hhea.lineGap - ls);

                        return ls;
                    }

                    return os2.sTypoAscender - os2.sTypoDescender + os2.sTypoLineGap;
                }

                var hhea2 = GetTable<hheaTable>(KnownTableTag.hhea);
                if (hhea2 != null)
                    return hhea2.ascender - hhea2.descender + hhea2.lineGap;

                return 0;
            }
        }

        /// <summary>
        /// Gets the capitals height of this glyph font.
        /// </summary>
        /// <value>The font capitals height or 0 if not available in the font.</value>
        public override int CapsHeight => GetTable<OS2Table>(KnownTableTag.OS2)?.sCapHeight ?? 0;

        /// <summary>
        /// Gets the x-height of this glyph font.
        /// </summary>
        /// <value>The font x-height or 0 if not available in the font.</value>
        public override int XHeight => GetTable<OS2Table>(KnownTableTag.OS2)?.sxHeight ?? 0;

        /// <summary>
        /// Gets the underline position of this font (unit: EM).
        /// </summary>
        public override int UnderlinePosition => GetTable<postTable>(KnownTableTag.post)?.underlinePosition ?? 0;

        /// <summary>
        /// Gets the underline thickness of this font (unit: EM).
        /// </summary>
        public override int UnderlineThickness => GetTable<postTable>(KnownTableTag.post)?.underlineThickness ?? 0;

        /// <summary>
        /// Gets the strikethrough position of this font (unit: EM).
        /// </summary>
        public override int StrikethroughPosition => GetTable<OS2Table>(KnownTableTag.OS2)?.yStrikeoutPosition ?? 0;

        /// <summary>
        /// Gets the strikethrough thickness of this font (unit: EM).
        /// </summary>
        public override int StrikethroughThickness => GetTable<OS2Table>(KnownTableTag.OS2)?.yStrikeoutSize ?? 0;

        /// <summary>
        /// Gets a value that determines whether this is an OpenType variable font.
        /// </summary>
        public override bool IsVariable => ContainsTable(KnownTableTag.fvar);

        /// <summary>
        /// Gets value that determines whether this font is symbolic.
        /// </summary>
        public override bool Symbol => GetTable<cmapTable>(KnownTableTag.cmap)?.Symbol ?? false;

        /// <summary>
        /// Gets the base EM grid size (unit: EM).
        /// </summary>
        public override int UnitsPerEm {
            // Prefers head and falls back to bhed. The value is read without a null check, so one
            // of the two tables must be present; a font with neither makes this property throw.
            get {
                var head = GetTable<headTable>(KnownTableTag.head) ?? GetTable<bhedTable>(KnownTableTag.bhed);
                return head.unitsPerEm;
            }
        }

        /// <summary>
        /// Gets the number of glyphs in this glyph font.
        /// </summary>
        public override int GlyphCount {
            // Only the TrueType, OpenType and Bitmap formats read maxp.numGlyphs. BitmapApple and
            // Unknown fonts report 0 even if a maxp table exists, and a missing maxp also gives 0.
            get {
                switch (Format)
                {
                    case FontFormat.TrueType:
                    case FontFormat.OpenType:
                    case FontFormat.Bitmap:
                        var maxp = GetTable<maxpTable>(KnownTableTag.maxp);
                        return maxp?.numGlyphs ?? 0;
                }

                return 0;
            }
        }

        /// <summary>
        /// Gets the embedding rights of this glyph font obtained from the OS/2 subtable (only for OpenType fonts).
        /// </summary>
        public override ushort EmbeddingRightsOpenType {
            // Normalizes fsType by OS/2 version. Versions 0 and 1 keep only the low four bits.
            // Versions 0 to 2 then keep just one of bits 0x0008 and 0x0004 when either is set,
            // with 0x0008 winning and the other low bits cleared. Example: version 1 with fsType
            // 0x020C becomes 0x000C and then 0x0008; version 2 with 0x020C keeps 0x0200 and
            // becomes 0x0208. Versions above 2 pass fsType through unchanged.
            get {
                var os2 = GetTable<OS2Table>(KnownTableTag.OS2);
                if (os2 != null)
                {
                    ushort openTypeType = os2.fsType;
                    if (os2.version == 0x0000 || os2.version == 0x0001)
                        openTypeType &= 0x000F;

                    if (os2.version >= 0x0000 && os2.version <= 0x0002)
                    {
                        if ((openTypeType & 0x0008) != 0)
                            openTypeType = (ushort)((openTypeType & ~0x000F) | 0x0008);
                        else if ((openTypeType & 0x0004) != 0)
                            openTypeType = (ushort)((openTypeType & ~0x000F) | 0x0004);
                    }

                    return openTypeType;
                }

                // Without OS/2 the base class decides.
                return base.EmbeddingRightsOpenType;
            }
        }

        /// <summary>
        /// Gets the embedding rights of this glyph font, obtained from the OS/2 subtable or 
        /// from the "PANOSE classification number" (available only for OpenType fonts).
        /// </summary>
        public override FontEmbeddingRight EmbeddingRights {
            // Classifies by the low four bits of fsType, with bits 0x0100 and 0x0200 choosing
            // among the variants of each class. The even values 8 to 14 all map to Editable, 4 and
            // 6 map to PreviewAndPrint, and 0 and 1 map to Installable. The value 2 returns
            // RestrictedLicense whatever the other bits say. The reserved values 3, 5 and 7, and
            // any other odd value such as 9, leave the switch and fall through to the base class
            // result.
            get {
                var os2 = GetTable<OS2Table>(KnownTableTag.OS2);
                if (os2 != null)
                {
                    ushort openTypeType = os2.fsType;
                    bool bitmapOnly = (openTypeType & 0x0100) != 0;
                    bool noSubsetting = (openTypeType & 0x0200) != 0;
                    switch (openTypeType & 0x0F)
                    {
                        case 0x0003: break; // Reserved.
                        case 0x0005: break; // Reserved.
                        case 0x0007: break; // Reserved.
                        case 0x0000:
                        case 0x0001:
                            if (bitmapOnly && noSubsetting) return FontEmbeddingRight.InstallableButNoSubsettingAndWithBitmapsOnly;
                            if (bitmapOnly) return FontEmbeddingRight.InstallableButNoSubsetting;
                            if (noSubsetting) return FontEmbeddingRight.InstallableButWithBitmapsOnly;
                            return FontEmbeddingRight.Installable;
                        case 0x0002:
                            return FontEmbeddingRight.RestrictedLicense; // BitmapOnly and NoSubsetting bits may be present. RestrictedLicense is dominant.
                        case 0x0004:
                        case 0x0006:
                            if (bitmapOnly && noSubsetting) return FontEmbeddingRight.PreviewAndPrintButNoSubsettingAndWithBitmapsOnly;
                            if (bitmapOnly) return FontEmbeddingRight.PreviewAndPrintButNoSubsetting;
                            if (noSubsetting) return FontEmbeddingRight.PreviewAndPrintButWithBitmapsOnly;
                            return FontEmbeddingRight.PreviewAndPrint;
                        case 0x0008: 
                        case 0x000A:
                        case 0x000C:
                        case 0x000E:
                            if (bitmapOnly && noSubsetting) return FontEmbeddingRight.EditableButNoSubsettingAndWithBitmapsOnly;
                            if (bitmapOnly) return FontEmbeddingRight.EditableButNoSubsetting;
                            if (noSubsetting) return FontEmbeddingRight.EditableButWithBitmapsOnly;
                            return FontEmbeddingRight.Editable;
                    }
                }

                return base.EmbeddingRights;
            }
        }

        /// <summary>
        /// Gets the character to glyph mapping provider of this font.
        /// </summary>
        public override ICharacterToGlyphProvider CharacterToGlyph {
            // A font without cmap gets the shared empty provider rather than null, so callers such
            // as the font descriptor can call TryGet without a null check.
            get {
                var subtable = GetTable<cmapTable>(KnownTableTag.cmap);
                if (subtable == null)
                    return cmapTable.Empty;

                return subtable.CharacterToGlyph;
            }
        }

        #endregion

        /// <summary>
        /// Gets the number of tables that this font contains. This does not include write-only tables.
        /// </summary>
        public int TableCount => tables.Count;

        /// <summary>
        /// Gets the table in this font whose tag is <paramref name="tableTag"/>.
        /// If no such table is found, the return value is <c>null</c>.
        /// </summary>
        public TrueTypeOpenFontTable this[uint tableTag] {
            // File-backed fonts search File.TableRecords, whose index equals the slot index in
            // tables, then go through the private indexer so the table is loaded on demand;
            // in-memory fonts search the list itself. Binary search needs both sequences ordered
            // by tag, and a tag that is not present gives null.
            get {
                int index;
                return File != null ?
                    File.TableRecords.BinarySearch(tableTag, out index) ? this[index] : null :
                    tables.BinarySearch(tableTag, out index) ? this[index] : null;
            }
        }

        /// <summary>
        /// Returns the table in slot index and loads it on first use. The unlocked read is a fast
        /// path, and the second read inside the lock keeps two threads from loading the same slot
        /// twice. The lock object is File.Tables, a dictionary keyed by file offset, so any font
        /// whose File exposes the same dictionary reuses one table instance instead of parsing the
        /// bytes again. Dependency lookups recurse into this indexer while the lock is held, which
        /// C#'s reentrant lock allows on the same thread.
        /// </summary>
        private TrueTypeOpenFontTable this[int index] {
            get {
                var table = tables[index];
                if (table == null)
                {
                    var fileTables = File.Tables;
                    lock (fileTables)
                    {
                        table = tables[index];
                        if (table == null)
                        {
                            // The slot index doubles as the record index; this holds because the
                            // slot array was created with File.TableRecords.Length entries.
                            var tableRecord = File.TableRecords[index];
                            if (!fileTables.TryGetValue(tableRecord.offset, out table))
                            {
                                // The offset is claimed with a null entry before parsing starts.
                                // The finished table replaces that entry at the end, whether it
                                // parsed or became an InvalidTable.
                                fileTables.Add(tableRecord.offset, null);
                                table = TrueTypeOpenFontTable.Create(tableRecord.tableTag);
                                // The table is attached to this font before the dependency check
                                // and Read, and is detached again in the catch block if either
                                // fails.
                                table.OnAddingToFont(this);
                                try
                                {
                                    // Every dependency must load and report IsValid first.
                                    // Otherwise the FormatException sends this table to the catch
                                    // block, where it is stored as an InvalidTable. A dependency
                                    // absent from the font also comes back null and fails the same
                                    // way.
                                    var dependencies = table.Dependencies;
                                    if (dependencies != null) {
                                        foreach (var dependency in dependencies)
                                        {
                                            var t = this[dependency];
                                            if (t == null || !t.IsValid)
                                                throw new FormatException();
                                        }
                                    }

                                    uint tableLength = tableRecord.length;
                                    // Tables whose declared length exceeds MaxReadLength are not
                                    // copied into memory; Read receives a default reader plus the
                                    // length instead.
                                    if (tableLength <= table.MaxReadLength)
                                    {
                                        // The table bytes are staged in the shared stream so that
                                        // Read parses from memory; Reset is called before the
                                        // stream is sized and filled.
                                        using (var componentStream = TrueTypeOpenSharedStream.Open())
                                        {
                                            componentStream.Reset();

                                            int tableCount = TrueTypeOpenConvert.ToInt32(tableLength);
                                            var componentReader = new TrueTypeOpenReader(componentStream);
                                            using (var fileStream = File.Open())
                                            {
                                                // Tables start on 4-byte boundaries and may be
                                                // followed by up to three pad bytes, so the read
                                                // length is rounded up: a 13-byte table reads 16
                                                // bytes, and a 16-byte table reads 16.
                                                componentStream.Length = (tableCount + 3) & ~3; // Multiple of 4 (extra zero bytes will be padded).

                                                fileStream.Position = tableRecord.offset;
                                                var writeCount = componentStream.Write(fileStream, componentStream.Length);
                                                // A short read is accepted only inside the padding.
                                                // If at least the declared length arrived, the rest
                                                // is zero-filled, as when the last table in the file
                                                // ends without pad bytes. If fewer bytes than
                                                // declared arrived, the table counts as truncated
                                                // and becomes an InvalidTable.
                                                if (writeCount < componentStream.Length)
                                                {
                                                    if (writeCount >= tableCount) // Extra zero bytes might not be present.
                                                        while (componentStream.Position < componentStream.Length)
                                                            componentStream.WriteByte(0);
                                                    else
                                                        throw new FormatException();
                                                }
                                            }

                                            // Rewinds so the reader, built over this stream before
                                            // it was filled, starts at the table's first byte.
                                            componentStream.Position = 0;
                                            table.Read(componentReader, tableRecord.length);
                                        }
                                    }
                                    else
                                    {
                                        table.Read(default(TrueTypeOpenReader), tableRecord.length);
                                    }
                                }
                                catch (Exception ex)
                                {
                                    // Critical exceptions, as judged by IsCritical, propagate. Any
                                    // other failure during the dependency check or the read is
                                    // absorbed: the half-built table is detached and an
                                    // InvalidTable with the same tag takes its place. Because the
                                    // InvalidTable is cached, a broken table is not parsed again
                                    // on later lookups.
                                    if (ex.IsCritical()) throw;
                                    table.OnRemovedFromFont(this);
                                    table = new InvalidTable(tableRecord.tableTag);
                                    table.OnAddingToFont(this);
                                }

                                // Storing by offset makes the table available to every font that
                                // shares this dictionary.
                                fileTables[tableRecord.offset] = table;
                            }
                            else
                            {
                                // A table already parsed at this offset for another font is
                                // reused, and this call attaches the cached instance to this font
                                // as well.
                                table.OnAddingToFont(this);
                            }

                            // The slot is filled only once the table is complete, so the unlocked
                            // read at the top finds either null or a finished table.
                            tables[index] = table;
                        }
                    } // lock (fileTables)
                } // if (table == null)

                return table;
            }
        }

        /// <summary>
        /// Gets the table in this font whose tag is <paramref name="tableTag"/>.
        /// If no such table is found, the return value is <c>null</c>.
        /// </summary>
        public TTable GetTable<TTable>(KnownTableTag tableTag) where TTable : TrueTypeOpenFontTable
        {
            // The as cast yields null both for a missing tag and for a table of another type, such
            // as the InvalidTable stored for a table that failed to load. Every metric property
            // therefore treats a broken table like an absent one.
            return this[(uint)tableTag] as TTable;
        }

        /// <summary>
        /// Determines whether this font contains a table with the specified <paramref name="tableTag"/>. This does not include write-only tables.
        /// </summary>
        public bool ContainsTable(uint tableTag)
        {
            // Only searches tags, so a file table that failed to parse still counts as present;
            // Format and IsVariable therefore report what the table directory lists, not what
            // loaded.
            int index;
            return File != null ?
                File.TableRecords.BinarySearch(tableTag, out index) :
                tables.BinarySearch(tableTag, out index);
        }

        /// <summary>
        /// Determines whether this font contains a table with the specified <paramref name="tableTag"/>. This does not include write-only tables.
        /// </summary>
        public bool ContainsTable(KnownTableTag tableTag)
        {
            return ContainsTable((uint)tableTag);
        }

        /// <summary>
        /// Creates a new table with the specified <paramref name="tableTag"/> and adds it to this font.
        /// If a table with the same tag already exists, the previous table will be replaced by the new one.
        /// </summary>
        public TrueTypeOpenFontTable AddNewTable(KnownTableTag tableTag)
        {
            return AddNewTable((uint)tableTag);
        }

        /// <summary>
        /// Creates a new table with the specified <paramref name="tableTag"/> and adds it to this font.
        /// If a table with the same tag already exists, the previous table will be replaced by the new one.
        /// </summary>
        public TrueTypeOpenFontTable AddNewTable(uint tableTag)
        {
            // The new table comes from the tag-based factory. If the tag is already present,
            // AddTable leaves the font unchanged, and the table returned here is then not part of
            // the font.
            var table = TrueTypeOpenFontTable.Create(tableTag);
            AddTable(table);
            return table;
        }

        /// <summary>
        /// Adds a new table to this font. If a table with the same tag already exists, the previous table will be replaced by the new one.
        /// </summary>
        public void AddTable(TrueTypeOpenFontTable table)
        {
            // Inserts at the position BinarySearch reports for a missing tag, which keeps the list
            // sorted. When the tag is already present nothing happens: the existing table stays
            // and the argument is not attached. On a file-backed font the backing array rejects
            // Insert with NotSupportedException.
            int index;
            if (!tables.BinarySearch(table.TableTag, out index))
            {
                table.OnAddingToFont(this);
                tables.Insert(index, table);
            }
        }

        /// <summary>
        /// Removes the table in this font whose tag is <paramref name="tableTag"/>.
        /// </summary>
        public bool RemoveTable(uint tableTag)
        {
            // The table is detached only after it has left the list; an absent tag returns false
            // without changes.
            int index;
            if (tables.BinarySearch(tableTag, out index))
            {
                var removingTable = tables[index];
                tables.RemoveAt(index);
                removingTable.OnRemovedFromFont(this);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Removes the table in this font whose tag is <paramref name="tableTag"/>.
        /// </summary>
        public bool RemoveTable(KnownTableTag tableTag)
        {
            return RemoveTable((uint)tableTag);
        }

        #region Font Attributes
        /// <summary>
        /// Prefers OS/2 and otherwise derives coarse values from macStyle in head or bhed. With
        /// neither table, every output is the neutral default and isMalformed is set.
        /// </summary>
        internal override void ExtractStyleWeightStretch(out FontStyle style, out FontWeight weight, out FontStretch stretch, out bool isWWSConformant, out bool isMalformed, out StyleSimulations win32Styles)
        {
            isMalformed = false;
            var os2 = GetTable<OS2Table>(KnownTableTag.OS2);
            if (os2 != null)
            {
                var fsSelection = os2.fsSelection;
                // Bit 0x0200 is checked before bit 0x0001, so a font that sets both is reported as
                // oblique.
                style = (fsSelection & 0x0200) != 0 ? FontStyles.Oblique : (fsSelection & 0x1) != 0 ? FontStyles.Italic : FontStyles.Normal;

                // Width classes outside 1 to 9 are clamped and mark the font as malformed: 0
                // becomes 1 and 12 becomes 9.
                int widthClass = os2.usWidthClass;
                if (widthClass < 1)
                {
                    widthClass = 1;
                    isMalformed = true;
                }
                else if (widthClass > 9)
                {
                    widthClass = 9;
                    isMalformed = true;
                }

                stretch = FontStretch.FromOpenTypeStretch(widthClass);

                // Weight classes 1 to 9 are read as shorthand for hundreds, so 7 becomes 700,
                // before clamping to 1 to 999. Then 0 becomes 1 and 1200 becomes 999, and both
                // mark the font malformed.
                int weightClass = os2.usWeightClass;
                if (weightClass >= 1 && weightClass <= 9) // If weightClass is 1 ~ 9 then the common ten-class values are intended.
                    weightClass *= 100;

                if (weightClass < 1)
                {
                    weightClass = 1;
                    isMalformed = true;
                }
                else if (weightClass > 999)
                {
                    weightClass = 999;
                    isMalformed = true;
                }

                weight = FontWeight.FromOpenTypeWeight(weightClass);
                isWWSConformant = (fsSelection & 0x0100) != 0;

                // These simulation flags come from fsSelection bits 0x0001 and 0x0020 alone,
                // independent of the weight class and of the oblique bit used for style.
                win32Styles = StyleSimulations.None;
                if ((fsSelection & 0x0001) != 0) win32Styles |= StyleSimulations.ItalicSimulation;
                if ((fsSelection & 0x0020) != 0) win32Styles |= StyleSimulations.BoldSimulation;
            }
            else
            {
                // macStyle distinguishes only bold, italic, condensed and expanded, so the weight
                // is Normal or Bold and isWWSConformant is false on this path. Condensed is tested
                // before expanded.
                var head = GetTable<headTable>(KnownTableTag.head) ?? GetTable<bhedTable>(KnownTableTag.bhed);
                if (head != null)
                {
                    win32Styles = StyleSimulations.None;
                    var macStyle = head.macStyle;
                    if ((macStyle & 0x0002) != 0)
                    {
                        style = FontStyles.Italic;
                        win32Styles |= StyleSimulations.ItalicSimulation;
                    }
                    else style = FontStyles.Normal;
                    stretch = (macStyle & 0x0020) != 0 ? FontStretches.Condensed : (macStyle & 0x0040) != 0 ? FontStretches.Expanded : FontStretches.Normal;
                    if ((macStyle & 0x0001) != 0)
                    {
                        weight = FontWeights.Bold;
                        win32Styles |= StyleSimulations.BoldSimulation;
                    }
                    else weight = FontWeights.Normal;
                    isWWSConformant = false;
                }
                else
                {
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
        /// Gets the text strings specified by a type of name ID.
        /// The strings are ordered from the highest culture key to the lowest culture key.
        /// </summary>
        public override IEnumerable<KeyValuePair<System.Globalization.CultureInfo, string>> GetStrings(FontStringId stringId)
        {
            // Returns null, not an empty sequence, when the font has no name table. The
            // FontStringId value is cast straight to a name ID, so the two enumerations must share
            // numeric values.
            var names = GetTable<nameTable>(KnownTableTag.name);
            return names?.GetStrings((nameTable.NameID)stringId);
        }
        #endregion

        #region Glyph Features
        /// <summary>
        /// Null when the font has no glyf table.
        /// </summary>
        internal override IGlyphMetricsProvider NumberOfContours => GetTable<glyfTable>(KnownTableTag.glyf)?.NumberOfContours;

        /// <summary>
        /// Gets the glyph horizontal advance metrics provider for the specified glyph.
        /// </summary>
        public override IGlyphMetricsProvider AdvanceWidths => GetTable<hmtxTable>(KnownTableTag.hmtx)?.hMetrics;

        /// <summary>
        /// Gets the glyph vertical advance metrics provider for the specified glyph.
        /// </summary>
        public override IGlyphMetricsProvider AdvanceHeights => GetTable<vmtxTable>(KnownTableTag.vmtx)?.advanceHeight;

        /// <summary>
        /// Gets the left side bearings of glyphs in this font.
        /// </summary>
        public override IGlyphMetricsProvider LeftSideBearings => GetTable<hmtxTable>(KnownTableTag.hmtx)?.leftSideBearings;

        /// <summary>
        /// Gets the right side bearings of glyphs in this font.
        /// </summary>
        public override IGlyphMetricsProvider RightSideBearings => throw new TODOException("Calculate this: rsb = aw - (lsb + xMax - xMin).");

        /// <summary>
        /// Gets the top side bearings of glyphs in this font.
        /// </summary>
        public override IGlyphMetricsProvider TopSideBearings => GetTable<vmtxTable>(KnownTableTag.vmtx)?.topSideBearing;

        /// <summary>
        /// Gets the bottom side bearings of glyphs in this font.
        /// </summary>
        public override IGlyphMetricsProvider BottomSideBearings => throw new TODOException("Calculate this: bottomSideBearing = advanceHeight - (topSideBearing + yMax - yMin).");

        /// <summary>
        /// Gets the bottom side bearings of glyphs in this font. Technically this represents the distances
        /// from the horizontal baseline to the bottom of each glyph’s black box.
        /// </summary>
        public override IGlyphMetricsProvider DistancesFromHorizontalBaselineToBlackBoxBottom => throw new TODOException("Not sure, but this might be 'yMin' from 'glyf' table.");

        /// <summary>
        /// Gets a structure that contains information about the PANOSE font-classification system.
        /// </summary>
        public override Panose1 Panose {
            // A font without OS/2 yields a default Panose1, which CreatePdfFontInfo then reads for
            // its family kind.
            get {
                var os2Table = GetTable<OS2Table>(KnownTableTag.OS2);
                return os2Table?.Panose ?? new Panose1();
            }
        }

        /// <summary>
        /// Returns the charset value for this font.
        /// </summary>
        public override byte Charset {
            // 0 when OS/2 is absent.
            get {
                var os2Table = GetTable<OS2Table>(KnownTableTag.OS2);
                return os2Table?.Charset ?? 0;
            }
        }
        #endregion

        #region Subsetting
        /// <summary>
        /// Returns a subset of glyphs.
        /// </summary>
        public override GlyphFont Subset(ICollection<ushort> glyphs)
        {
            // A null tag list makes Subset copy every table of this font.
            return Subset(null, glyphs);
        }

        /// <summary>
        /// Saves a subset of this font for embedding in PDFs.
        /// </summary>
        public override void SaveSubsetPdf(Stream fileStream, bool isSimpleFont, ICollection<int> glyphs)
        {
            // File-backed fonts are subset table by table, with untouched tables copied straight
            // from the file bytes. In-memory fonts go through the generic Subset with the PDF tag
            // list and a null glyph collection.
            if (File != null)
            {
                var fontSubset = new TrueTypeOpenFont();
                // The source file stays open until after Save below: the write-only tables built
                // in this loop are handed this stream, and Save runs inside this using block.
                using (var fileStream_This = File.File.Open())
                {
                    // Shared by the head, loca, glyf, maxp, hhea and hmtx cases. Whichever of them
                    // comes first computes the subset loca offsets, and the later cases reuse
                    // them, so all these tables describe the same glyph set.
                    Array subsetOffsets = null;
                    foreach (var tableTagPair in TrueTypeOpenConvert.GetPdfSubsetTableTags(Format, isSimpleFont))
                    {
                        var tableTag = tableTagPair.Key;
                        int index;
                        if (File.TableRecords.BinarySearch(tableTag, out index))
                        {
                            switch ((KnownTableTag)tableTag)
                            {
                                case KnownTableTag.head:
                                    if (subsetOffsets == null) subsetOffsets = GetTable<locaTable>(KnownTableTag.loca)?.SubsetOffsets(glyphs);
                                    var subsetHead = (headTable)this[index].CreateSubset(null);
                                    // A uint[] of offsets selects the long loca format (1);
                                    // anything else, including no loca at all, selects the short
                                    // format (0).
                                    subsetHead.indexToLocFormat = (short)((subsetOffsets as uint[]) == null ? 0 : 1);
                                    fontSubset.AddTable(subsetHead);
                                    break;
                                case KnownTableTag.loca:
                                    if (subsetOffsets == null) subsetOffsets = ((locaTable)this[index]).SubsetOffsets(glyphs);
                                    // The rebuilt loca holds exactly the offsets that the other
                                    // cases use.
                                    fontSubset.AddTable(new locaTable { offsets = subsetOffsets });
                                    break;
                                case KnownTableTag.glyf:
                                    if (subsetOffsets == null) subsetOffsets = GetTable<locaTable>(KnownTableTag.loca).SubsetOffsets(glyphs);
                                    // The glyph data is written from the same subset offsets
                                    // together with the source record and the open source stream.
                                    fontSubset.AddTable(new glyfWriteOnlyTable((glyfTable)this[index], subsetOffsets, File.TableRecords[index], fileStream_This));
                                    break;
                                case KnownTableTag.maxp:
                                    if (subsetOffsets == null) subsetOffsets = GetTable<locaTable>(KnownTableTag.loca)?.SubsetOffsets(glyphs);
                                    if (subsetOffsets != null)
                                    {
                                        var subsetMaxp = (maxpTable)this[index].CreateSubset(null);
                                        // loca has one more entry than there are glyphs, so five
                                        // offsets mean four glyphs; without loca the maxp bytes
                                        // are copied unchanged.
                                        subsetMaxp.numGlyphs = (ushort)(subsetOffsets.Length - 1);
                                        fontSubset.AddTable(subsetMaxp);
                                    }
                                    else
                                    {
                                        fontSubset.AddTable(new WriteOnlyTable(File.TableRecords[index], fileStream_This));
                                    }
                                    break;
                                case KnownTableTag.hhea:
                                    if (subsetOffsets == null) subsetOffsets = GetTable<locaTable>(KnownTableTag.loca)?.SubsetOffsets(glyphs);
                                    if (subsetOffsets != null)
                                    {
                                        var subsetHhea = (hheaTable)this[index].CreateSubset(null);
                                        // numberOfHMetrics can only shrink because it is capped at
                                        // the subset glyph count. A font with 300 metrics subset
                                        // to 20 glyphs records 20, and a font with 1 metric keeps
                                        // 1.
                                        subsetHhea.numberOfHMetrics = Math.Min(subsetHhea.numberOfHMetrics, (ushort)(subsetOffsets.Length - 1));
                                        fontSubset.AddTable(subsetHhea);
                                    }
                                    else
                                    {
                                        fontSubset.AddTable(new WriteOnlyTable(File.TableRecords[index], fileStream_This));
                                    }
                                    break;
                                case KnownTableTag.hmtx:
                                    if (subsetOffsets == null) subsetOffsets = GetTable<locaTable>(KnownTableTag.loca)?.SubsetOffsets(glyphs);
                                    if (subsetOffsets != null)
                                    {
                                        // hmtx is rebuilt for the same glyph count that maxp and
                                        // hhea record.
                                        fontSubset.AddTable(((hmtxTable)this[index]).CreateSubset(subsetOffsets.Length - 1));
                                    }
                                    else
                                    {
                                        fontSubset.AddTable(new WriteOnlyTable(File.TableRecords[index], fileStream_This));
                                    }
                                    break;
                                case KnownTableTag.cmap:
                                    var cmap = (cmapTable)this[index];
                                    // The callback replaces the cmap subtable key list with the
                                    // keys (3,1,0), (3,0,0) and (1,0,0) plus the main subtable key
                                    // of the source cmap; the source record and stream are passed
                                    // along with it.
                                    fontSubset.AddTable(new cmapWriteOnlyTable(cmap, subtables => { subtables.Clear(); subtables.Add(new cmapTable.SubtableKey(3, 1, 0)); subtables.Add(new cmapTable.SubtableKey(3, 0, 0)); subtables.Add(new cmapTable.SubtableKey(1, 0, 0)); subtables.Add(cmap.MainSubtableKey); }, File.TableRecords[index], fileStream_This));
                                    break;
                                default:
                                    // Tables the subset does not alter are copied byte for byte
                                    // from their file record.
                                    fontSubset.AddTable(new WriteOnlyTable(File.TableRecords[index], fileStream_This));
                                    break;
                            }
                        }
                        else if (tableTagPair.Value)
                        {
                            // Replacing fontSubset with this font discards the partial subset, and
                            // the whole font is saved.
                            fontSubset = this;
                            break;
                        }
                    }

                    fontSubset.Save(fileStream);
                }
            }
            else
            {
                Subset(TrueTypeOpenConvert.GetPdfSubsetTableTags(Format, isSimpleFont), null).Save(fileStream);
            }
        }

        /// <summary>
        /// Returns a subset of this font with the specified tables and only the specified glyphs.
        /// </summary>
        public TrueTypeOpenFont Subset(IEnumerable<KeyValuePair<uint, bool>> tableTags, ICollection<ushort> glyphs)
        {
            // The bool in each pair is not used here, so any tag the source lacks is skipped
            // whether or not it is marked required.
            var fontSubset = new TrueTypeOpenFont();
            if (tableTags != null)
            {
                foreach (var tableTagPair in tableTags)
                {
                    var table = this[tableTagPair.Key];
                    if (table != null) fontSubset.SubsetTable(table, glyphs);
                }
            }
            else
            {
                // foreach over this enumerates through the private indexer, so a file-backed
                // source loads every table it has.
                foreach (var t in this) fontSubset.SubsetTable(t, glyphs);
            }

            return fontSubset;
        }

        /// <summary>
        /// Runs on the font being built, with table taken from the source font. A tag already
        /// present is skipped, which prevents duplicates when a table is reached again as a
        /// dependency and keeps the first subset made. Dependencies are subset first, fetched from
        /// the source through table.Font, so they exist in this font before the dependent table is
        /// created. Filling through subset.Subset happens after AddTable, once the new table is
        /// attached to this font.
        /// </summary>
        private void SubsetTable(TrueTypeOpenFontTable table, ICollection<ushort> glyphs)
        {
            var subset = this[table.TableTag];
            if (subset == null)
            {
                var dependencies = table.Dependencies;
                if (dependencies != null)
                {
                    foreach (var dependency in dependencies)
                    {
                        var t = table.Font[dependency];
                        SubsetTable(t, glyphs);
                    }
                }

                subset = table.CreateSubset(glyphs);
                AddTable(subset);
                subset.Subset(table, glyphs);
            }
        }

        /// <summary>
        /// Saves this font to the specified stream.
        /// </summary>
        public override void Save(Stream fileStream)
        {
            // Tables are written first, starting past the space reserved for the 12-byte header
            // and one 16-byte record per table: 10 tables start at 12 + 160 = 172. Only then are
            // their offsets, lengths and checksums known, so the directory is built afterwards in
            // the shared stream and copied to position 0.
            fileStream.Position = 12 + (TableCount << 4);

            var tableRecords = WriteTables(fileStream);

            fileStream.Position = 0;
            using (var stream = TrueTypeOpenSharedStream.Open())
            {
                stream.Reset();
                stream.Length = 12 + (tableRecords.Length << 4);

                WriteOffsetTable(tableRecords, new TrueTypeOpenWriter(stream));

                stream.Position = 0;
                stream.Read(fileStream, stream.Length);

                // The header bytes are still in the shared stream here, and
                // UpdateHeadCheckSumAdjustment checksums them from there.
                UpdateHeadCheckSumAdjustment(fileStream, tableRecords, stream);
            }
        }

        /// <summary>
        /// Writes the sfnt header, whose font tag derives from Format, followed by the records in
        /// array order. WriteTables places each record at its table's slot index, so that order is
        /// tag order.
        /// </summary>
        internal void WriteOffsetTable(TableRecord[] tableRecords, TrueTypeOpenWriter writer)
        {
            var offsetTable = new OffsetTable(TrueTypeOpenConvert.ToFontFileTag(Format), TrueTypeOpenConvert.ToUInt16(tableRecords.Length));
            offsetTable.Write(writer);

            for (int i = 0; i < tableRecords.Length; i++)
                tableRecords[i].Write(writer);
        }

        /// <summary>
        /// Requires stream to hold the directory just written. The whole-font checksum is the
        /// header checksum plus each table's recorded checksum, and checkSumAdjustment becomes
        /// 0xB1B0AFBA minus that sum, kept to 32 bits. The value goes into the in-memory head
        /// object and is also written as 4 bytes at offset 8 inside the head table's bytes in
        /// fileStream. The record is found through head_index, which relies on records sharing the
        /// slot index of their table. Fonts with neither head nor bhed are left unchanged.
        /// </summary>
        private void UpdateHeadCheckSumAdjustment(Stream fileStream, TableRecord[] tableRecords, TrueTypeOpenSharedStream stream)
        {
            int head_index;
            if (tables.BinarySearch((uint)KnownTableTag.head, out head_index) || tables.BinarySearch((uint)KnownTableTag.bhed, out head_index))
            {
                stream.Position = 0;

                var checkSum = stream.CalculateCheckSum(false);
                for (int i = 0; i < tableRecords.Length; i++)
                    checkSum += (int)tableRecords[i].checkSum;

                var checkSumAdjustment = (uint)(0xB1B0AFBA - checkSum);
                ((headTable)this[head_index]).checkSumAdjustment = checkSumAdjustment;

                stream.Position = 0;
                stream.Length = 4;
                new TrueTypeOpenWriter(stream).WriteUInt32(checkSumAdjustment);
                
                stream.Position = 0;
                fileStream.Position = tableRecords[head_index].offset + 8;
                stream.Read(fileStream, 4);
            }
        }

        /// <summary>
        /// Writes the tables in the order GetOptimizedTableOrder gives for the format, then any it
        /// did not list. Each record is stored at its table's slot index, so the returned array
        /// stays in tag order while the bytes follow the optimized order. The counter named offset
        /// counts tables already written, not bytes, and lets the first loop stop once every slot
        /// is filled. A record whose tag is still 0 has not been written yet, and the second loop
        /// fills those in slot order.
        /// </summary>
        internal TableRecord[] WriteTables(Stream fileStream, IDictionary<TrueTypeOpenFontTable, TableRecord> fileTables = null)
        {
			var tableRecords = new TableRecord[TableCount];
            int offset = 0;
            var orderedTags = TrueTypeOpenConvert.GetOptimizedTableOrder(Format);
            if (orderedTags != null)
            {
                foreach (var tableTag in orderedTags)
                {
                    if (offset >= tableRecords.Length) break;
                    int index;
                    if (File != null ? File.TableRecords.BinarySearch(tableTag, out index) : tables.BinarySearch(tableTag, out index))
                    {
                        tableRecords[index] = WriteTable(this[index], fileStream, fileTables);
                        ++offset;
                    }
                }
            }

            if (offset < tableRecords.Length)
                for (int i = 0; i < tableRecords.Length; i++)
                    if (tableRecords[i].tableTag == 0) tableRecords[i] = WriteTable(this[i], fileStream, fileTables);

            return tableRecords;
        }

        /// <summary>
        /// Serializes the table into the shared stream, pads it unless the table supplied its own
        /// checksum, and appends it at the current position of fileStream. The recorded length is
        /// the value Write returns, so pad bytes added afterwards are not counted in it. head and
        /// bhed are checksummed with the flag set to true. When fileTables already holds this table
        /// instance, its earlier record is returned and nothing is written.
        /// </summary>
        private static TableRecord WriteTable(TrueTypeOpenFontTable table, Stream fileStream, IDictionary<TrueTypeOpenFontTable, TableRecord> fileTables)
        {
            TableRecord tableRecord;
            if (fileTables == null || !fileTables.TryGetValue(table, out tableRecord))
            {
                uint length, checkSum, offset;
                using (var stream = TrueTypeOpenSharedStream.Open())
                {
                    stream.Reset();
                    var writer = new TrueTypeOpenWriter(stream);
                    uint? checkSums;
                    length = table.Write(writer, out checkSums);
                    if (checkSums == null)
                    {
                        stream.WritePadding();

                        stream.Position = 0;
                        checkSum = (uint)stream.CalculateCheckSum(table.TableTag == (uint)KnownTableTag.head || table.TableTag == (uint)KnownTableTag.bhed);
                    }
                    else
                    {
                        checkSum = checkSums.Value;
                    }

                    // The offset is taken before the copy, so it points at the first byte of this
                    // table in the output.
                    offset = TrueTypeOpenConvert.ToUInt32(fileStream.Position);

                    stream.Position = 0;
                    stream.Read(fileStream, stream.Length);
                }

                tableRecord = new TableRecord(table.TableTag, checkSum, offset, length);
                // Registering the record lets later calls that share this dictionary reuse it.
                if (fileTables != null) fileTables.Add(table, tableRecord);
            }

            return tableRecord;
        }

        /// <summary>
        /// Creates and gets the information record for this font to be saved in a PDF document.
        /// </summary>
        protected override PdfFontInfo CreatePdfFontInfo()
        {
            // Collects the values a PDF font description needs from the name, post, head, OS/2 and
            // hhea tables, and passes Save and SaveSubsetPdf as delegates for producing the font
            // bytes.
            var name = GetStrings(FontStringId.PostScriptName).GetPrimaryEnglishEntry();
            FontStyle style; FontWeight weight; FontStretch stretch; bool isWWSConformant, isMalformed; StyleSimulations win32Styles;
            ExtractStyleWeightStretch(out style, out weight, out stretch, out isWWSConformant, out isMalformed, out win32Styles);
            var post = GetTable<postTable>(KnownTableTag.post);
            var head = GetTable<headTable>(KnownTableTag.head);
            var os2 = GetTable<OS2Table>(KnownTableTag.OS2);
            var hhea = GetTable<hheaTable>(KnownTableTag.hhea);
            var panose = Panose;

            var fontFamilyKind = panose.FamilyKind;
            bool isSymbolic = Symbol;

            PdfFontInfo.FontFlags flag = PdfFontInfo.FontFlags.None;
            // Fixed pitch comes from post.isFixedPitch or a Monospace PANOSE family kind. Serif
            // and Script come from PANOSE alone, and exactly one of Symbolic and Nonsymbolic is
            // set.
            if ((post != null && post.isFixedPitch != 0) || fontFamilyKind == FontFamilyKind.Monospace) flag |= PdfFontInfo.FontFlags.FixedPitch;
            if (fontFamilyKind == FontFamilyKind.Serif) flag |= PdfFontInfo.FontFlags.Serif;
            if (isSymbolic) flag |= PdfFontInfo.FontFlags.Symbolic; else flag |= PdfFontInfo.FontFlags.Nonsymbolic;
            if (fontFamilyKind == FontFamilyKind.Cursive) flag |= PdfFontInfo.FontFlags.Script;
            // Any style other than Normal, oblique included, sets the Italic flag.
            if (style != FontStyles.Normal) flag |= PdfFontInfo.FontFlags.Italic;

            int xMin = 0, yMin = 0, xMax = 0, yMax = 0;
            // Without head the bounding box stays all zero.
            if (head != null)
            {
                xMin = head.xMin; yMin = head.yMin; xMax = head.xMax; yMax = head.yMax;
            }
            int ascent, descent, leading;
            // The typographic branch takes Descender as stored, which is negative. usWinDescent is
            // positive, hence the negation, so both branches give a negative descent: usWinDescent
            // 250 becomes -250.
            if (UseTypographicLineMetrics)
            {
                ascent = Ascender;
                descent = Descender;
                leading = LineGap;
            }
            else
            {
                ascent = Win32Ascender;
                descent = -Win32Descender;
                leading = Win32LineGap;
            }

            // StemV is estimated from the weight class by integer division: 400 gives 80 and 700
            // gives 140.
            var stemV =  weight.ToOpenTypeWeight() / 5;
            string fontFamily = null;
            // Falls back to the Win32 family name when the family-name list yields an entry
            // without a value; fontFamily stays null when the font has no name table.
            var familyNames = GetStrings(FontStringId.FamilyName);
            if (familyNames != null)
            {
                var e = familyNames.GetEnglishOrHighestEntry();
                if (e.Value == null)
                {
                    familyNames = GetStrings(FontStringId.Win32FamilyName);
                    e = familyNames.GetEnglishOrHighestEntry();
                }

                fontFamily = e.Value;
            }

            int? xHeight = null, avgWidth = null;
            if (os2 != null)
            {
                // The x-height and average width are passed only when OS/2 exists; otherwise they
                // stay null.
                xHeight = (int)os2.sxHeight;
                avgWidth = (int)os2.xAvgCharWidth;
            }

            // When post is missing, the italic angle is -12 for a non-normal style and 0
            // otherwise. Stretch and weight are passed only when they differ from Normal, and the
            // maximum advance width only when hhea exists.
            return new PdfFontInfo(Format, isSymbolic, CharacterToGlyph, UnitsPerEm, AdvanceWidths, EmbeddingRightsOpenType, 
                Save, SaveSubsetPdf, name.Value, flag, xMin, yMin, xMax, yMax, post != null ? post.italicAngle : (style == FontStyles.Normal ? 0 : -12),
                ascent, descent, CapsHeight, stemV, fontFamily,
                stretch != FontStretches.Normal ? stretch : (FontStretch?)null, weight != FontWeights.Normal ? weight : (FontWeight?)null,
                leading, xHeight, null, avgWidth, hhea != null ? (int)hhea.advanceWidthMax : (int?)null, null);
        }

        /// <summary>
        /// Creates and gets the font descriptor for legacy text primitive elements in documents.
        /// </summary>
        protected override FontDescriptor CreateFontDescriptor() { return new TrueTypeOpenFontDescriptor(this); }

        /// <summary>
        /// Computes the legacy descriptor values from the font tables once, in the constructor, and
        /// keeps the cmap and hmtx providers for per-glyph lookups. The constructor reads head,
        /// OS/2 and hhea without null checks, so the font must contain all three; post is optional.
        /// </summary>
        private sealed class TrueTypeOpenFontDescriptor : FontDescriptor
        {
            /// <summary>
            /// Kept for CreateFontSubSet, which saves a subset of this font.
            /// </summary>
            private readonly TrueTypeOpenFont font;
            private readonly ICharacterToGlyphProvider characterToGlyph;
            private readonly IGlyphMetricsProvider advanceWidths;
            
            internal TrueTypeOpenFontDescriptor(TrueTypeOpenFont font)
            {
                this.font = font;
                // Both providers are captured once, so later glyph lookups do not search the
                // tables again.
                this.characterToGlyph = font.CharacterToGlyph;
                this.advanceWidths = font.AdvanceWidths;
                var name = font.GetStrings(FontStringId.PostScriptName).GetPrimaryEnglishEntry();
                if (name.Value != null) FontName = name.Value;

                var post = font.GetTable<postTable>(KnownTableTag.post);
                var head = font.GetTable<headTable>(KnownTableTag.head);
                var os2 = font.GetTable<OS2Table>(KnownTableTag.OS2);
                var hhea = font.GetTable<hheaTable>(KnownTableTag.hhea);

                XMin = head.xMin;
                YMin = head.yMin;
                XMax = head.xMax;
                YMax = head.yMax;

                if (post != null)
                {
                    // post stores the angle as 16.16 fixed point, so a raw value of -786432
                    // becomes -12.0.
                    ItalicAngle = post.italicAngle / 65536.0f;
                    UnderlinePosition = post.underlinePosition;
                    UnderlineThickness = post.underlineThickness;
                }

                StrikeoutPosition = os2.yStrikeoutPosition;
                StrikeoutSize = os2.yStrikeoutSize;

                UnitsPerEm = head.unitsPerEm;

                var useTypoMetrics = (os2.fsSelection & 0x0080) != 0;
                // With fsSelection bit 0x0080 set, the typographic ascender is used. Otherwise
                // usWinAscent is used, unless sTypoAscender is 0, in which case hhea.ascender
                // replaces it.
                Ascender = !useTypoMetrics ? (os2.sTypoAscender != 0 ? (int)os2.usWinAscent : hhea.ascender) : os2.sTypoAscender;

                // In the Windows case usWinDescent, a positive distance, takes the sign of
                // hhea.descender, and an hhea.descender of 0 makes the result 0. A positive result
                // is turned negative: values up to unitsPerEm are negated, and larger ones are
                // read as 16-bit two's complement by subtracting 65536. With unitsPerEm 1000:
                // usWinDescent 300 and hhea.descender -250 give -300; with hhea.descender 250 the
                // same 300 also becomes -300; usWinDescent 65336 with a positive hhea.descender
                // gives -200. When sTypoDescender is 0, hhea.descender is used directly.
                if (useTypoMetrics)
                    Descender = os2.sTypoDescender;
                else if (os2.sTypoDescender != 0)
                {
                    Descender = Math.Abs((int)os2.usWinDescent) * Math.Sign(hhea.descender);
                    if (Descender > 0)
                    {
                        if (os2.usWinDescent <= head.unitsPerEm)
                            Descender = -os2.usWinDescent;
                        else
                            Descender = os2.usWinDescent - 65536;
                    }
                }
                else
                    Descender = hhea.descender;

                // Leading follows the same bit: the typographic line gap when it is set,
                // hhea.lineGap otherwise.
                Leading = useTypoMetrics ? os2.sTypoLineGap : hhea.lineGap;
                // Cap height and x-height need OS/2 version 2 or later and a nonzero value.
                // Otherwise cap height falls back to hhea.ascender and x-height to 0.66 of the
                // Ascender chosen above, so an Ascender of 800 gives 528.
                CapHeight = os2.version >= 2 && os2.sCapHeight != 0 ? os2.sCapHeight : hhea.ascender;
                XHeight = os2.version >= 2 && os2.sxHeight != 0 ? os2.sxHeight : (int)(0.66f * Ascender);
            }

            /// <summary>
            /// Unmapped characters map to glyph 0.
            /// </summary>
            public override int CharCodeToGlyphIndex(int value)
            {
                int glyphId;
                return !characterToGlyph.TryGet(value, out glyphId) ? 0 : glyphId;
            }

            /// <summary>
            /// Indexes the hmtx provider captured at construction.
            /// </summary>
            public override int GlyphIndexToWidth(int glyphIndex)
            {
                return advanceWidths[glyphIndex];
            }

            /// <summary>
            /// A non-CID request is saved as a simple font; the subset is built in memory and
            /// returned as bytes.
            /// </summary>
            public override byte[] CreateFontSubSet(ICollection<int> glyphs, bool cidFont)
            {
                using (var fileStream = new MemoryStream())
                {
                    font.SaveSubsetPdf(fileStream, !cidFont, glyphs);
                    return fileStream.ToArray();
                }
            }
        }
        #endregion

        /// <summary>
        /// Builds a standalone font from this one: it copies every table that loaded as valid, then
        /// adds or amends the cmap, name and OS/2 entries from the optional descriptor, and returns
        /// the saved bytes. Tables that failed to load are dropped rather than copied.
        /// forOpenXmlEmbedding adds extra names and, when OS/2 has to be created, fills in its
        /// style, width and vertical metrics.
        /// </summary>
        internal byte[] CreateValidTrueTypeOpenFont(IFontDescriptor fontDescriptor = null, bool forOpenXmlEmbedding = false)
        {
            var freshFont = new TrueTypeOpenFont();
            for (int i = 0; i < TableCount; i++)
            {
                // this[i] loads tables on demand, so every table of a file-backed font is parsed
                // here.
                var table = this[i];
                if (table.IsValid) freshFont.AddTable(table.CreateSubset(null));
            }

            bool isSymbolic;
            if (!ContainsTable(KnownTableTag.cmap))
            {
                // A font without cmap gets a newly constructed cmap, and its symbolic status then
                // comes from the descriptor, defaulting to false.
                freshFont.AddTable(new cmapTable(1, null));
                isSymbolic = fontDescriptor?.IsSymbolic ?? false;
            }
            else
                isSymbolic = Symbol;

            var name = freshFont.GetTable<nameTable>(KnownTableTag.name);
            // An absent name table is created with the descriptor's PostScript name or the
            // fallback "TrueTypeSubset". An existing one gets family and PostScript names added,
            // with an empty family name when no descriptor is given.
            if (name == null) freshFont.AddTable(name = new nameTable(fontDescriptor?.PostScriptName ?? "TrueTypeSubset", isSymbolic));
            else
            {
                name.Add(nameTable.NameID.FamilyName, isSymbolic, fontDescriptor?.FontFamilyName ?? string.Empty);
                name.Add(nameTable.NameID.PostScriptName, isSymbolic, fontDescriptor?.PostScriptName ?? "TrueTypeSubset");
            }

            if (forOpenXmlEmbedding)
            {
                // Adds to the new font's name table a Macintosh family name, empty full and unique
                // names, and the face name Regular.
                name.AddMacintosh(nameTable.NameID.FamilyName, fontDescriptor?.FontFamilyName ?? string.Empty);
                name.Add(nameTable.NameID.FullName, isSymbolic, string.Empty);
                name.Add(nameTable.NameID.UniqueFontIdentifier, isSymbolic, string.Empty);
                name.Add(nameTable.NameID.FaceName, isSymbolic, "Regular");
            }

            var os2 = freshFont.GetTable<OS2Table>(KnownTableTag.OS2);
            if (os2 == null)
            {
                // A created OS/2 table starts with fsType 4; for OpenXml embedding it is then set
                // to version 1 with fsType 0x0008.
                freshFont.AddTable(os2 = new OS2Table { fsType = 4 });
                if (forOpenXmlEmbedding)
                {
                    os2.version = 1;
                    // Weight and stretch default to 400 and 5 when no descriptor is given.
                    os2.usWeightClass = TrueTypeOpenConvert.ToUInt16(fontDescriptor?.Weight ?? 400);
                    os2.usWidthClass = TrueTypeOpenConvert.ToUInt16(fontDescriptor?.Stretch ?? 5);
                    os2.fsType = 0x0008;

                    // head must exist here, since the vertical metrics are scaled by its
                    // unitsPerEm.
                    var unitsPerEm = freshFont.GetTable<headTable>(KnownTableTag.head).unitsPerEm;
                    // fsSelection starts at 0x0040, which is cleared whenever an italic or bold
                    // bit is set. Italic sets 0x0201, which ExtractStyleWeightStretch reads as
                    // oblique because it tests 0x0200 first. A weight above 550 sets 0x0020.
                    int fsSelection = 0x0040;
                    if (fontDescriptor?.Italic ?? false) { fsSelection |= 0x0201; fsSelection &= ~0x0040; }
                    if (os2.usWeightClass > 550) { fsSelection |= 0x0020; fsSelection &= ~0x0040; }
                    os2.fsSelection = TrueTypeOpenConvert.ToUInt16(fsSelection);
                    // Ascent and descent are fractions of the em, defaulting to 0.8 and 0.2,
                    // rounded to font units: with unitsPerEm 2048 they become 1638 and 410.
                    os2.usWinAscent = TrueTypeOpenConvert.ToUInt16((int)((fontDescriptor?.Ascent ?? 0.8) * unitsPerEm + 0.5));
                    os2.usWinDescent = TrueTypeOpenConvert.ToUInt16((int)((fontDescriptor?.Descent ?? 0.2) * unitsPerEm + 0.5));
                    // Symbolic fonts set only the top bit of ulCodePageRange1.
                    if (isSymbolic) os2.ulCodePageRange1 = 0x80000000u;
                }
            }

            using (var stream = new MemoryStream())
            {
                // Save also writes the checksum adjustment into the copied head table.
                freshFont.Save(stream);
                return stream.ToArray();
            }
        }

        #region ICollection<TrueTypeOpenFontTable>
        /// <summary>
        /// A standalone font is its own table parent.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        TrueTypeOpenFont ITrueTypeOpenFontTableParent.Font => this;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<TrueTypeOpenFont> ITrueTypeOpenFontTableParent.Fonts
        {
            get
            {
                yield return this;
            }
        }

        /// <summary>
        /// Adding a second font turns the parent into a collection holding both fonts.
        /// </summary>
        ITrueTypeOpenFontTableParent ITrueTypeOpenFontTableParent.Add(TrueTypeOpenFont font)
        {
            return new TrueTypeOpenFontTableParentCollection { this, font };
        }

        ITrueTypeOpenFontTableParent ITrueTypeOpenFontTableParent.Remove(TrueTypeOpenFont font)
        {
            // Returns null whatever font is passed, since a single-font parent has no parent left
            // after a removal.
            return null;
        }

        /// <summary>
        /// A file-backed font is reported as read-only because its slots form a fixed-size array.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool ICollection<TrueTypeOpenFontTable>.IsReadOnly => File != null;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int ICollection<TrueTypeOpenFontTable>.Count => TableCount;

        void ICollection<TrueTypeOpenFontTable>.Add(TrueTypeOpenFontTable item)
        {
            AddTable(item);
        }

        bool ICollection<TrueTypeOpenFontTable>.Remove(TrueTypeOpenFontTable item)
        {
            // Removes only when item is the very instance stored under its tag; a different table
            // with the same tag is left alone and false is returned.
            return item == null || this[item.TableTag] != item ? false : RemoveTable(item.TableTag);
        }

        void ICollection<TrueTypeOpenFontTable>.Clear()
        {
            // Removes from the end, so each RemoveAt drops the last list element.
            while (TableCount > 0)
                RemoveTable(tables[tables.Count - 1].TableTag);
        }

        bool ICollection<TrueTypeOpenFontTable>.Contains(TrueTypeOpenFontTable item)
        {
            // Compares by reference against the table stored under the item's tag.
            return item == null ? false : this[item.TableTag] == item;
        }

        void ICollection<TrueTypeOpenFontTable>.CopyTo(TrueTypeOpenFontTable[] array, int arrayIndex)
        {
            // Enumeration loads any table not read yet.
            foreach (var value in this)
                array[arrayIndex++] = value;
        }

        IEnumerator<TrueTypeOpenFontTable> IEnumerable<TrueTypeOpenFontTable>.GetEnumerator()
        {
            // Yields tables in tag order through the private indexer, so a file-backed font parses
            // each table on its first enumeration; the count is read once before the loop.
            for (int i = 0, count = TableCount; i < count; i++)
            {
                yield return this[i];
            }
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            // Same enumeration as the generic version.
            for (int i = 0, count = TableCount; i < count; i++)
            {
                yield return this[i];
            }
        }
        #endregion
    }
}
