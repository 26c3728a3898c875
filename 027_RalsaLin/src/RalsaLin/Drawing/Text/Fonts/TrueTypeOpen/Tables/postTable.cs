/*
 * Parses the fixed 32-byte post header field by field. For versions that have trailing data, it
 * keeps a reference to the rest of the table in the font file instead of parsing it. Write emits
 * the header and then copies that trailing data unchanged, and subsetting only copies the object.
 */
using System.Collections.Generic;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
	internal sealed class postTable : TrueTypeOpenFontTable
	{
		// Version 1.0 (MacOS 1.0)
		// Version 2.0 (Windows 1.01)
		// Version 2.5 (?)
		// Version 3.0 (Macintosh PPC)
		private int version;
		internal int italicAngle;
		internal short underlinePosition;
		internal short underlineThickness;
		internal uint isFixedPitch;
		private uint minMemType42;
		private uint maxMemType42;
		private uint minMemType1;
		private uint maxMemType1;
		// Version 2.0 (Windows 1.01)
		// Version 2.5 (?)
		// Version 4.0 (Windows PPC)
		private TrueTypeOpenFontFileTableData data;

		internal static TrueTypeOpenFontTable Create() => new postTable();

		public override uint TableTag => ((uint)KnownTableTag.post);

		protected override bool IsShareable => true;

		internal override void Read(TrueTypeOpenReader reader, uint length)
		{
			// version holds the raw Fixed encoding, which the switch below compares directly.
			version = reader.ReadFixed();
			italicAngle = reader.ReadFixed();
			underlinePosition = reader.ReadFWORD();
			underlineThickness = reader.ReadFWORD();
			isFixedPitch = reader.ReadUInt32();
			minMemType42 = reader.ReadUInt32();
			maxMemType42 = reader.ReadUInt32();
			minMemType1 = reader.ReadUInt32();
			maxMemType1 = reader.ReadUInt32();
			switch (version)
			{
				// These versions end at the header. Any version not listed also leaves data null,
				// so only the header is written back.
				case 0x00010000:
				case 0x00030000:
					break;
				case 0x00020000:
				case 0x00025000:
				case 0x00040000:
					// reader.Offset marks the end of the parsed header, so the reference skips
					// those 32 bytes and covers the rest of the table.
					data = new TrueTypeOpenFontFileTableData(Font.File, ((uint)KnownTableTag.post), reader.Offset);
					break;
			}
		}

		internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
		{
			// 32 covers the header, and data.Write adds its own length to writer.Length, so 500
			// trailing bytes make the result 532. The trailing data's checksum is discarded.
			writer.Length = 32;
			writer.WriteFixed(version);
			writer.WriteFixed(italicAngle);
			writer.WriteFWORD(underlinePosition);
			writer.WriteFWORD(underlineThickness);
			writer.WriteUInt32(isFixedPitch);
			writer.WriteUInt32(minMemType42);
			writer.WriteUInt32(maxMemType42);
			writer.WriteUInt32(minMemType1);
			writer.WriteUInt32(maxMemType1);
			data?.Write(writer, out _);
			checkSum = default;
			return writer.Length;
		}

		internal override TrueTypeOpenFontTable CreateSubset(ICollection<ushort> glyphs) => MemberwiseClone();

		internal override void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs)
		{
		}
	}
}
