/*
 * Holds the OS/2 metrics table. Read fills the fields in on-disk order, reading further blocks
 * only as far as the version allows. Write emits the same fields while adding each block's size to
 * the byte count. Panose and Charset derive values from stored fields: Panose unpacks the three
 * 24-bit groups, and Charset turns set code page bits into a charset byte through charsetMap. The
 * version0Short flag set in Read is what lets Write reproduce a short version 0 table. Subsetting
 * keeps the table as it is.
 */
using System.Collections.Generic;
using RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    internal sealed class OS2Table : TrueTypeOpenFontTable
    {
        /// <summary>
        /// Each value is a bit index into the code page ranges: 0 to 31 select ulCodePageRange1,
        /// and 32 and up select ulCodePageRange2. Each key is the byte Charset returns when that
        /// bit is set.
        /// </summary>
        static readonly Dictionary<byte, int> charsetMap = new Dictionary<byte, int>
		{
			{ 0x4D, 29 },
			{ 0xA2, 4 },
			{ 0xDE, 16 },
			{ 0xA3, 8 },
			{ 0x00, 0 },
			{ 0x02, 31 },
			{ 0xCC, 2 },
			{ 0xBA, 7 },
			{ 0xB1, 5 },
			{ 0xA1, 3 },
			{ 0xB2, 6 },
			{ 0xFF, 30 },
			{ 0xEE, 1 },
			{ 0x86, 18 },
			{ 0x88, 20 },
			{ 0x82, 21 },
			{ 0x81, 19 },
			{ 0x80, 17 }
		};

        /// <summary>
        /// True only when Read saw a version 0 table that ends after usLastCharIndex; Write then
        /// leaves out every field after that one.
        /// </summary>
        bool version0Short;
        internal ushort version;
        internal short xAvgCharWidth;
        internal ushort usWeightClass;
        internal ushort usWidthClass;
        internal ushort fsType;
        short ySubscriptXSize;
        short ySubscriptYSize;
        short ySubscriptXOffset;
        short ySubscriptYOffset;
        short ySuperscriptXSize;
        short ySuperscriptYSize;
        short ySuperscriptXOffset;
        short ySuperscriptYOffset;
        internal short yStrikeoutSize;
        internal short yStrikeoutPosition;
        short sFamilyClass;
        byte panose1;
        /// <summary>
        /// panose2, panose3 and panose4 each hold three PANOSE bytes, read as one 24-bit value with
        /// the high byte first.
        /// </summary>
        int panose2;
        int panose3;
        int panose4;
        uint ulUnicodeRange1;
        uint ulUnicodeRange2;
        uint ulUnicodeRange3;
        uint ulUnicodeRange4;
        uint achVendID;
        internal ushort fsSelection;
        ushort usFirstCharIndex;
        ushort usLastCharIndex;
        internal short sTypoAscender;
        internal short sTypoDescender;
        internal short sTypoLineGap;
        internal ushort usWinAscent;
        internal ushort usWinDescent;
        internal uint ulCodePageRange1;
        uint ulCodePageRange2;
        internal short sxHeight;
        internal short sCapHeight;
        ushort usDefaultChar;
        ushort usBreakChar;
        ushort usMaxContext;
        ushort usLowerOpticalPointSize;
        ushort usUpperOpticalPointSize;

        internal static TrueTypeOpenFontTable Create() { return new OS2Table(); }

        public override uint TableTag { get { return 0x4F532F32U/*OS/2*/; } }
        protected override bool IsShareable { get { return true; } }

        public Panose1 Panose
        {
            // Splits each 24-bit group with shifts of 16, 8 and 0. For example, panose2 = 0x020B06
            // yields 0x02, 0x0B and 0x06 in that order, right after panose1.
            get { return new Panose1(panose1, (byte)(panose2 >> 16), (byte)(panose2 >> 8), (byte)panose2, (byte)(panose3 >> 16), (byte)(panose3 >> 8), (byte)panose3, (byte)(panose4 >> 16), (byte)(panose4 >> 8), (byte)panose4); }
        }

        public byte Charset
        {
            get
            {
                // Starts at 0, which is also the result when no mapped bit is set.
                byte charset = 0;
                // Every entry is tested and a later match overwrites an earlier one. When several
                // mapped bits are set, the result is the last match in the dictionary's
                // enumeration order. For example, ulCodePageRange1 = 0x4 sets only bit 2 and
                // yields 0xCC.
                foreach (var kvp in charsetMap)
                {
                    int r = kvp.Value;
                    // Every value in the current map is below 32, so only ulCodePageRange1 is
                    // consulted. The other branch subtracts 32 to index ulCodePageRange2.
                    if (r < 32)
                    {
                        if (0 != (ulCodePageRange1 & 1 << r)) charset = kvp.Key;
                    }
                    else if (0 != (ulCodePageRange2 & 1 << r - 32)) charset = kvp.Key;
                }
                return charset;
            }
        }

        internal override void Read(TrueTypeOpenReader reader, uint length)
        {
            version = reader.ReadUInt16();
            xAvgCharWidth = reader.ReadInt16();
            usWeightClass = reader.ReadUInt16();
            usWidthClass = reader.ReadUInt16();
            fsType = reader.ReadUInt16();
            ySubscriptXSize = reader.ReadInt16();
            ySubscriptYSize = reader.ReadInt16();
            ySubscriptXOffset = reader.ReadInt16();
            ySubscriptYOffset = reader.ReadInt16();
            ySuperscriptXSize = reader.ReadInt16();
            ySuperscriptYSize = reader.ReadInt16();
            ySuperscriptXOffset = reader.ReadInt16();
            ySuperscriptYOffset = reader.ReadInt16();
            yStrikeoutSize = reader.ReadInt16();
            yStrikeoutPosition = reader.ReadInt16();
            sFamilyClass = reader.ReadInt16();
            panose1 = reader.ReadUInt8();
            panose2 = reader.ReadUInt24();
            panose3 = reader.ReadUInt24();
            panose4 = reader.ReadUInt24();
            ulUnicodeRange1 = reader.ReadUInt32();
            ulUnicodeRange2 = reader.ReadUInt32();
            ulUnicodeRange3 = reader.ReadUInt32();
            ulUnicodeRange4 = reader.ReadUInt32();
            achVendID = reader.ReadUInt32();
            fsSelection = reader.ReadUInt16();
            usFirstCharIndex = reader.ReadUInt16();
            usLastCharIndex = reader.ReadUInt16();
            // For version 0, the next block is read only while reader.Offset is still below
            // length. A table that stops after usLastCharIndex is therefore accepted without
            // reading past its end.
            if (version > 0 || version == 0 && reader.Offset < length)
            {
                // version 0 doesn't always have the following
                sTypoAscender = reader.ReadInt16();
                sTypoDescender = reader.ReadInt16();
                sTypoLineGap = reader.ReadInt16();
                usWinAscent = reader.ReadUInt16();
                usWinDescent = reader.ReadUInt16();
                if (version > 0)
                {
                    // and version 1
                    ulCodePageRange1 = reader.ReadUInt32();
                    ulCodePageRange2 = reader.ReadUInt32();
                    if (version > 1)
                    {
                        // and version 2
                        sxHeight = reader.ReadInt16();
                        sCapHeight = reader.ReadInt16();
                        usDefaultChar = reader.ReadUInt16();
                        usBreakChar = reader.ReadUInt16();
                        usMaxContext = reader.ReadUInt16();
                        // Versions 2 to 4 read identical fields; only version 5 and later add the
                        // two optical point size fields.
                        if (version > 4)
                        {
                            // and version 5
                            usLowerOpticalPointSize = reader.ReadUInt16();
                            usUpperOpticalPointSize = reader.ReadUInt16();
                        }
                    }
                }
            }
            else version0Short = true;
        }

        internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
        {
            // version (2) xAvgCharWidth(2) usWeightClass(2) usWidthClass(2) fsType(2) 
            // ySubscriptXSize(2) ySubscriptYSize(2) ySubscriptXOffset(2) ySubscriptYOffset(2) 
            // ySuperscriptXSize(2) ySuperscriptYSize(2) ySuperscriptXOffset(2) ySuperscriptYOffset(2) 
            // yStrikeoutSize(2) yStrikeoutPosition(2) sFamilyClass(2) panose1(1) panose2(3) panose3(3) panose4(3) 
            // ulUnicodeRange1(4) ulUnicodeRange2(4) ulUnicodeRange3(4) ulUnicodeRange4(4) achVendID(4) fsSelection(2) 
            // usFirstCharIndex(2) usLastCharIndex(2)
            // 
            // sTypoAscender(2) sTypoDescender(2) sTypoLineGap(2) usWinAscent(2) usWinDescent(2)
            // ulCodePageRange1(4) ulCodePageRange2(4)
            // sxHeight(2) sCapHeight(2) usDefaultChar(2) usBreakChar(2) usMaxContext(2)
            // usLowerOpticalPointSize(2) usUpperOpticalPointSize(2)
            writer.Length = 68U;
            // The 68 bytes cover version through usLastCharIndex. Each block below adds its own
            // size before it is written, giving 78 for a full version 0, 86 for version 1, 96 for
            // versions 2 to 4 and 100 for version 5 and later.
            writer.WriteUInt16(version);
            writer.WriteInt16(xAvgCharWidth);
            writer.WriteUInt16(usWeightClass);
            writer.WriteUInt16(usWidthClass);
            writer.WriteUInt16(fsType);
            writer.WriteInt16(ySubscriptXSize);
            writer.WriteInt16(ySubscriptYSize);
            writer.WriteInt16(ySubscriptXOffset);
            writer.WriteInt16(ySubscriptYOffset);
            writer.WriteInt16(ySuperscriptXSize);
            writer.WriteInt16(ySuperscriptYSize);
            writer.WriteInt16(ySuperscriptXOffset);
            writer.WriteInt16(ySuperscriptYOffset);
            writer.WriteInt16(yStrikeoutSize);
            writer.WriteInt16(yStrikeoutPosition);
            writer.WriteInt16(sFamilyClass);
            writer.WriteUInt8(panose1);
            writer.WriteUInt24(panose2);
            writer.WriteUInt24(panose3);
            writer.WriteUInt24(panose4);
            writer.WriteUInt32(ulUnicodeRange1);
            writer.WriteUInt32(ulUnicodeRange2);
            writer.WriteUInt32(ulUnicodeRange3);
            writer.WriteUInt32(ulUnicodeRange4);
            writer.WriteUInt32(achVendID);
            writer.WriteUInt16(fsSelection);
            writer.WriteUInt16(usFirstCharIndex);
            writer.WriteUInt16(usLastCharIndex);
            // Mirrors the condition in Read. A version 0 table gets the typographic block unless
            // Read marked it short. A table that never went through Read has version0Short false,
            // so it is written in the longer form.
            if (version > 0 || !version0Short)
            {
                writer.Length += 10U;
                writer.WriteInt16(sTypoAscender);
                writer.WriteInt16(sTypoDescender);
                writer.WriteInt16(sTypoLineGap);
                writer.WriteUInt16(usWinAscent);
                writer.WriteUInt16(usWinDescent);
                if (version > 0)
                {
                    writer.Length += 8U;
                    writer.WriteUInt32(ulCodePageRange1);
                    writer.WriteUInt32(ulCodePageRange2);
                    if (version > 1)
                    {
                        writer.Length += 10U;
                        writer.WriteInt16(sxHeight);
                        writer.WriteInt16(sCapHeight);
                        writer.WriteUInt16(usDefaultChar);
                        writer.WriteUInt16(usBreakChar);
                        writer.WriteUInt16(usMaxContext);
                        if (version > 4)
                        {
                            writer.Length += 4U;
                            writer.WriteUInt16(usLowerOpticalPointSize);
                            writer.WriteUInt16(usUpperOpticalPointSize);
                        }
                    }
                }
            }
            // No precomputed checksum is supplied, and the size returned is the accumulated
            // writer.Length.
            checkSum = null;
            return writer.Length;
        }

        internal override TrueTypeOpenFontTable CreateSubset(ICollection<ushort> glyphs)
        {
            // MemberwiseClone copies every field, version0Short included, so the subset writes the
            // same layout as its source and Subset has nothing to adjust.
            return MemberwiseClone();
        }

        internal override void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs) { }
    }
}
