/*
 * Parses and rewrites the OS/2 table field by field, with Read and Write following the same fixed
 * order. Which optional blocks are present depends on version, and for version 0 on whether bytes
 * remain after the base fields; the version0Short flag carries that choice from Read to Write.
 * Charset and Panose derive their values from stored fields. Subsetting only copies the object,
 * since no field depends on glyph ids.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
	internal sealed class OS2Table : TrueTypeOpenFontTable
	{
		/// <summary>
		/// Maps a charset byte to a bit index in the code page ranges. Indexes under 32 test
		/// ulCodePageRange1; the rest test ulCodePageRange2 after subtracting 32.
		/// </summary>
		private static readonly Dictionary<byte, int> charsetMap = new Dictionary<byte, int>
		{
			// Anything not listed here collapses to 0
			// https://docs.microsoft.com/en-us/typography/opentype/spec/os2#lbl
			{ 77,  29 },
			{ 162, 4 },
			{ 222, 16 },
			{ 163, 8 },
			{ 0,   0 },
			{ 2,   31 },
			{ 204, 2 },
			{ 186, 7 },
			{ 177, 5 },
			{ 161, 3 },
			{ 178, 6 },
			{ 255, 30 },
			{ 238, 1 },
			{ 134, 18 },
			{ 136, 20 },
			{ 130, 21 },
			{ 129, 19 },
			{ 128, 17 }
		};
		/// <summary>
		/// Set by Read when a version 0 table ends after usLastCharIndex, and Write then omits the
		/// ascender and descender block. An instance that was never read leaves it false.
		/// </summary>
		private bool version0Short;
		// Version 0 (Windows 3.1)
		internal ushort version;
		internal short xAvgCharWidth;
		internal ushort usWeightClass;
		internal ushort usWidthClass;
		internal ushort fsType;
		private short ySubscriptXSize;
		private short ySubscriptYSize;
		private short ySubscriptXOffset;
		private short ySubscriptYOffset;
		private short ySuperscriptXSize;
		private short ySuperscriptYSize;
		private short ySuperscriptXOffset;
		private short ySuperscriptYOffset;
		internal short yStrikeoutSize;
		internal short yStrikeoutPosition;
		private short sFamilyClass;
		private byte panose1;
		/// <summary>
		/// Each of panose2 to panose4 packs three panose bytes from a 24-bit read, highest byte
		/// first.
		/// </summary>
		private int panose2;
		private int panose3;
		private int panose4;
		private uint ulUnicodeRange1;
		private uint ulUnicodeRange2;
		private uint ulUnicodeRange3;
		private uint ulUnicodeRange4;
		private uint achVendID;
		internal ushort fsSelection;
		private ushort usFirstCharIndex;
		private ushort usLastCharIndex;
		// Version 0 (Windows 3.1)
		// Version 1 (Windows 95)
		internal short sTypoAscender;
		internal short sTypoDescender;
		internal short sTypoLineGap;
		internal ushort usWinAscent;
		internal ushort usWinDescent;
		// Version 2, 3 and 4
		internal uint ulCodePageRange1;
		private uint ulCodePageRange2;
		internal short sxHeight;
		internal short sCapHeight;
		private ushort usDefaultChar;
		private ushort usBreakChar;
		private ushort usMaxContext;
		// Version 5
		private ushort usLowerOpticalPointSize;
		private ushort usUpperOpticalPointSize;

		internal static TrueTypeOpenFontTable Create() => new OS2Table();

		public override uint TableTag => ((uint)KnownTableTag.OS2);

		protected override bool IsShareable => true;

		/// <summary>
		/// Unpacks ten bytes: panose1, then three bytes from each packed field from high to low.
		/// For example, panose2 = 0x020B06 yields 2, 11 and 6.
		/// </summary>
		public Panose1 Panose =>
 new Panose1(panose1,
 (byte)(panose2 >> 16),
 (byte)(panose2 >> 8),
 (byte)panose2,
 (byte)(panose3 >> 16),
 (byte)(panose3 >> 8),
 (byte)panose3,
 (byte)(panose4 >> 16),
 (byte)(panose4 >> 8),
 (byte)panose4);

		/// <summary>
		/// Scans every map entry and keeps the key of the last one whose bit is set, in dictionary
		/// enumeration order, returning 0 when no bit is set. Only the code page ranges are
		/// consulted, and Read fills those only for version 1 and above.
		/// </summary>
		public byte Charset
		{
			get
			{
				byte charset = 0;
				foreach (KeyValuePair<byte, int> pair in charsetMap)
				{
					if (pair.Value < 32)
					{
						if ((ulCodePageRange1 & (1 << pair.Value)) != 0)
						{
							charset = pair.Key;
						}
					}
					else if ((ulCodePageRange2 & (1 << (pair.Value - 32))) != 0)
					{
						charset = pair.Key;
					}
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
			// Version 0 tables come in two sizes, so the extra block is read only when
			// reader.Offset is still below length.
			if (version > 0 || (version == 0 && reader.Offset < length))
			{
				sTypoAscender = reader.ReadInt16();
				sTypoDescender = reader.ReadInt16();
				sTypoLineGap = reader.ReadInt16();
				usWinAscent = reader.ReadUInt16();
				usWinDescent = reader.ReadUInt16();
				// Versions 2 to 4 share one layout; only version 5 and above add the optical size
				// pair.
				if (version > 0)
				{
					ulCodePageRange1 = reader.ReadUInt32();
					ulCodePageRange2 = reader.ReadUInt32();
					if (version > 1)
					{
						sxHeight = reader.ReadInt16();
						sCapHeight = reader.ReadInt16();
						usDefaultChar = reader.ReadUInt16();
						usBreakChar = reader.ReadUInt16();
						usMaxContext = reader.ReadUInt16();
						if (version > 4)
						{
							usLowerOpticalPointSize = reader.ReadUInt16();
							usUpperOpticalPointSize = reader.ReadUInt16();
						}
					}
				}
			}
			else
			{
				version0Short = true;
			}
		}

		internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
		{
			// Length is preset to the byte count the fields will take, then raised for each block:
			// 68 for the base, then +10, +8, +10 and +4. Version 4 gives 96, version 5 gives 100,
			// and a short version 0 gives 68.
			writer.Length = 68;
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
			// Mirrors Read: version 0 writes this block unless Read found it missing.
			if (version > 0 || !version0Short)
			{
				writer.Length += 10;
				writer.WriteInt16(sTypoAscender);
				writer.WriteInt16(sTypoDescender);
				writer.WriteInt16(sTypoLineGap);
				writer.WriteUInt16(usWinAscent);
				writer.WriteUInt16(usWinDescent);
				if (version > 0)
				{
					writer.Length += 8;
					writer.WriteUInt32(ulCodePageRange1);
					writer.WriteUInt32(ulCodePageRange2);
					if (version > 1)
					{
						writer.Length += 10;
						writer.WriteInt16(sxHeight);
						writer.WriteInt16(sCapHeight);
						writer.WriteUInt16(usDefaultChar);
						writer.WriteUInt16(usBreakChar);
						writer.WriteUInt16(usMaxContext);
						if (version > 4)
						{
							writer.Length += 4;
							writer.WriteUInt16(usLowerOpticalPointSize);
							writer.WriteUInt16(usUpperOpticalPointSize);
						}
					}
				}
			}
			checkSum = default;
			return writer.Length;
		}

		/// <summary>
		/// A shallow copy is enough because no field depends on glyph ids, so Subset has nothing to
		/// do.
		/// </summary>
		internal override TrueTypeOpenFontTable CreateSubset(ICollection<ushort> glyphs) => MemberwiseClone();

		internal override void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs)
		{
		}
	}
}
