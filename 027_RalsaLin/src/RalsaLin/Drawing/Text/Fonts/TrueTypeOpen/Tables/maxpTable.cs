/*
 * Reads and writes the maxp table, whose glyph count other tables use to size their arrays. Read
 * takes the version and numGlyphs, then the thirteen limit fields only when the version is 1.0.
 * Write mirrors that layout and sets the writer length to 6 bytes, or to 32 with the limits.
 * Subsetting returns a shallow copy with numGlyphs unchanged.
 */
using System.Collections.Generic;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
	#region maxpTable

	internal sealed class maxpTable : TrueTypeOpenFontTable
	{
		private int version;
		/// <summary>
		/// locaTable reads this to size its offset array as numGlyphs + 1 entries.
		/// </summary>
		internal ushort numGlyphs;
		private ushort maxPoints;
		private ushort maxContours;
		private ushort maxCompositePoints;
		private ushort maxCompositeContours;
		private ushort maxZones;
		private ushort maxTwilightPoints;
		private ushort maxStorage;
		private ushort maxFunctionDefs;
		private ushort maxInstructionDefs;
		private ushort maxStackElements;
		private ushort maxSizeOfInstructions;
		private ushort maxComponentElements;
		private ushort maxComponentDepth;

		#region Methods

		internal static TrueTypeOpenFontTable Create()
		{
			return new maxpTable();
		}

		#endregion

		#region Properties

		public override uint TableTag { get { return (uint)KnownTableTag.maxp; } }

		protected override bool IsShareable { get { return true; } }

		#endregion

		#region Read/Write/Subset

		internal override void Read(TrueTypeOpenReader reader, uint length)
		{
			// The 16.16 fixed version is kept as its raw 32-bit value, so version 1.0 compares as
			// 0x00010000.
			version = reader.ReadFixed();
			numGlyphs = reader.ReadUInt16();

			// Any other version carries only the version and numGlyphs, so the limit fields keep
			// their default of zero.
			if (version == 0x00010000)
			{
				maxPoints = reader.ReadUInt16();
				maxContours = reader.ReadUInt16();
				maxCompositePoints = reader.ReadUInt16();
				maxCompositeContours = reader.ReadUInt16();
				maxZones = reader.ReadUInt16();
				maxTwilightPoints = reader.ReadUInt16();
				maxStorage = reader.ReadUInt16();
				maxFunctionDefs = reader.ReadUInt16();
				maxInstructionDefs = reader.ReadUInt16();
				maxStackElements = reader.ReadUInt16();
				maxSizeOfInstructions = reader.ReadUInt16();
				maxComponentElements = reader.ReadUInt16();
				maxComponentDepth = reader.ReadUInt16();
			}
		}

		internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
		{
			// Four bytes of version plus two bytes of numGlyphs.
			writer.Length = 6;
			writer.WriteFixed(version);
			writer.WriteUInt16(numGlyphs);

			if (version == 0x00010000)
			{
				// The thirteen 16-bit limit fields add 26 bytes, for 32 bytes in all.
				writer.Length += 26;
				writer.WriteUInt16(maxPoints);
				writer.WriteUInt16(maxContours);
				writer.WriteUInt16(maxCompositePoints);
				writer.WriteUInt16(maxCompositeContours);
				writer.WriteUInt16(maxZones);
				writer.WriteUInt16(maxTwilightPoints);
				writer.WriteUInt16(maxStorage);
				writer.WriteUInt16(maxFunctionDefs);
				writer.WriteUInt16(maxInstructionDefs);
				writer.WriteUInt16(maxStackElements);
				writer.WriteUInt16(maxSizeOfInstructions);
				writer.WriteUInt16(maxComponentElements);
				writer.WriteUInt16(maxComponentDepth);
			}

			checkSum = null;
			return writer.Length;
		}

		/// <summary>
		/// The shallow copy keeps numGlyphs and every limit of the full font.
		/// </summary>
		internal override TrueTypeOpenFontTable CreateSubset(ICollection<ushort> glyphs)
		{
			return MemberwiseClone();
		}

		internal override void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs)
		{
		}

		#endregion
	}

	#endregion
}
