/*
 * Holds the header of a font collection file: its tag, version, one offset per contained font and,
 * for version 2 only, the three DSIG fields. Read is given the leading fields the caller has
 * already consumed and pulls the offset list and any DSIG fields from the reader. Write emits
 * every field in that same order. The second constructor builds a header for output: it fixes the
 * tag to 'ttcf' and chooses version 2 only when a nonzero DSIG tag is given, otherwise version 1.
 */
using System.Collections.Generic;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;

internal readonly struct TTCHeader {
    internal readonly uint ttcTag;
    internal readonly ushort majorVersion;
    internal readonly ushort minorVersion;
    internal readonly uint numFonts;
    internal readonly IList<uint> offsetTable;
    internal readonly uint dsigTag;
    internal readonly uint dsigLength;
    internal readonly uint dsigOffset;

    private TTCHeader(uint ttcTag, ushort majorVersion, ushort minorVersion, uint numFonts, uint[] offsetTable, uint dsigTag, uint dsigLength, uint dsigOffset) {
        this.ttcTag = ttcTag;
        this.majorVersion = majorVersion;
        this.minorVersion = minorVersion;
        this.numFonts = numFonts;
        this.offsetTable = offsetTable;
        this.dsigTag = dsigTag;
        this.dsigLength = dsigLength;
        this.dsigOffset = dsigOffset;
    }

    // 'ttcf'
    internal TTCHeader(uint[] offsetTable, uint dsigTag, uint dsigLength, uint dsigOffset)
        : this(0x74746366u, dsigTag == 0 ? (ushort)1 : (ushort)2, 0, (uint)offsetTable.Length, offsetTable, dsigTag, dsigLength, dsigOffset) {
    }

    internal static TTCHeader Read(uint ttcTag, ushort majorVersion, ushort minorVersion, uint numFonts, TrueTypeOpenReader reader) {
        // The reader must already sit just past numFonts, which is offset 12 when the header
        // starts at 0. The count is converted through TrueTypeOpenConvert.ToInt32 before it sizes
        // the array.
        uint[] offsetTable = new uint[TrueTypeOpenConvert.ToInt32(numFonts)];
        for (int i = 0; i < offsetTable.Length; i++) {
            offsetTable[i] = reader.ReadOffset32();
        }
        uint dsigTag = 0, dsigLength = 0, dsigOffset = 0;
        // DSIG fields exist only in version 2. For any other version they stay zero, and Write
        // skips them by the same test, so a read followed by a write keeps the byte layout.
        if (majorVersion == 2) {
            dsigTag = reader.ReadUInt32();
            dsigLength = reader.ReadUInt32();
            dsigOffset = reader.ReadUInt32();
        }
        return new TTCHeader(ttcTag, majorVersion, minorVersion, numFonts, offsetTable, dsigTag, dsigLength, dsigOffset);
    }

    internal void Write(TrueTypeOpenWriter writer) {
        writer.WriteTag(ttcTag);
        writer.WriteUInt16(majorVersion);
        writer.WriteUInt16(minorVersion);
        writer.WriteUInt32(numFonts);
        // Writes offsetTable.Count entries, not numFonts, so the two must agree for the count
        // field to match the data.
        for (int i = 0; i < offsetTable.Count; i++) {
            writer.WriteOffset32(offsetTable[i]);
        }
        if (majorVersion == 2) {
            writer.WriteUInt32(dsigTag);
            writer.WriteUInt32(dsigLength);
            writer.WriteUInt32(dsigOffset);
        }
    }

    /// <summary>
    /// Only version 1 omits the DSIG fields. Every other version, not just 2, prints them.
    /// </summary>
    public override string ToString() =>
        majorVersion == 1
            ? string.Format(null, "ttcTag = '{0}', majorVersion = {1}, minorVersion = {2}, numFonts = {3}", TrueTypeOpenConvert.ToTagString(ttcTag), majorVersion, minorVersion, numFonts)
            : string.Format(null, "ttcTag = '{0}', majorVersion = {1}, minorVersion = {2}, numFonts = {3}, dsigTag = '{4}', dsigLength = {5}, dsigOffset = {6}", TrueTypeOpenConvert.ToTagString(ttcTag), majorVersion, minorVersion, numFonts, TrueTypeOpenConvert.ToTagString(dsigTag), dsigLength, dsigOffset);
}
