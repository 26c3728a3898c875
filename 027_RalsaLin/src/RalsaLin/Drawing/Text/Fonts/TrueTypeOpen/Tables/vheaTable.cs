/*
 * Parses and rewrites the fixed-size vertical header, field by field in the same order both ways.
 * Its numOfLongVerMetrics is read by vmtxTable to size the metrics it parses. Subsetting copies
 * the object unchanged.
 */
using System.Collections.Generic;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
	internal sealed class vheaTable : TrueTypeOpenFontTable
	{
		private int version;
		private short vertTypoAscender;
		private short vertTypoDescender;
		private short vertTypoLineGap;
		private short advanceHeightMax;
		private short minTopSideBearing;
		private short minBottomSideBearing;
		private short yMaxExtent;
		private short caretSlopeRise;
		private short caretSlopeRun;
		private short caretOffset;
		private short metricDataFormat;
		/// <summary>
		/// Number of advance and bearing pairs in vmtx; glyphs beyond this count have only a
		/// bearing.
		/// </summary>
		internal ushort numOfLongVerMetrics;

		internal static TrueTypeOpenFontTable Create() => new vheaTable();

		public override uint TableTag => ((uint)KnownTableTag.vhea);

		protected override bool IsShareable => true;

		internal override void Read(TrueTypeOpenReader reader, uint length)
		{
			version = reader.ReadFixed();
			vertTypoAscender = reader.ReadInt16();
			vertTypoDescender = reader.ReadInt16();
			vertTypoLineGap = reader.ReadInt16();
			advanceHeightMax = reader.ReadInt16();
			minTopSideBearing = reader.ReadInt16();
			minBottomSideBearing = reader.ReadInt16();
			yMaxExtent = reader.ReadInt16();
			caretSlopeRise = reader.ReadInt16();
			caretSlopeRun = reader.ReadInt16();
			caretOffset = reader.ReadInt16();
			// Four reserved fields are read and discarded here, and Write emits zeros in their
			// place.
			_ = reader.ReadInt16();
			_ = reader.ReadInt16();
			_ = reader.ReadInt16();
			_ = reader.ReadInt16();
			metricDataFormat = reader.ReadInt16();
			numOfLongVerMetrics = reader.ReadUInt16();
			// A stored version of 0x00010001 is replaced by 0x00011000, so that value is what
			// Write emits.
			if (version == 0x00010001)
			{
				version = 0x00011000;
			}
		}

		internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
		{
			// 36 bytes: a 4-byte Fixed version plus sixteen 2-byte fields, four of them reserved.
			writer.Length = 36;
			writer.WriteFixed(version);
			writer.WriteInt16(vertTypoAscender);
			writer.WriteInt16(vertTypoDescender);
			writer.WriteInt16(vertTypoLineGap);
			writer.WriteInt16(advanceHeightMax);
			writer.WriteInt16(minTopSideBearing);
			writer.WriteInt16(minBottomSideBearing);
			writer.WriteInt16(yMaxExtent);
			writer.WriteInt16(caretSlopeRise);
			writer.WriteInt16(caretSlopeRun);
			writer.WriteInt16(caretOffset);
			writer.WriteInt16(0);
			writer.WriteInt16(0);
			writer.WriteInt16(0);
			writer.WriteInt16(0);
			writer.WriteInt16(metricDataFormat);
			writer.WriteUInt16(numOfLongVerMetrics);
			checkSum = default;
			return writer.Length;
		}

		internal override TrueTypeOpenFontTable CreateSubset(ICollection<ushort> glyphs) => MemberwiseClone();

		internal override void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs)
		{
		}
	}
}
