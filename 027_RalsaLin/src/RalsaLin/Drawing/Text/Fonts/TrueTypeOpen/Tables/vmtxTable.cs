/*
 * Reads vertical metrics as advance and top-bearing pairs followed by bare top bearings, with
 * counts taken from the vhea and maxp tables, and wraps them in provider objects. Write emits the
 * same layout from those providers' arrays. Subsetting copies the object without removing any
 * glyphs.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
	internal sealed class vmtxTable : TrueTypeOpenFontTable
	{
		internal TrueTypeOpenGlyphAdvancesProvider advanceHeight;
		internal TrueTypeOpenGlyphBearingsProvider topSideBearing;

		internal static TrueTypeOpenFontTable Create() => new vmtxTable();

		public override uint TableTag => ((uint)KnownTableTag.vmtx);

		protected override bool IsShareable => true;

		/// <summary>
		/// Read queries both of these tables, so they must be loaded before this one.
		/// </summary>
		public override IEnumerable<uint> Dependencies
		{
			get
			{
				yield return ((uint)KnownTableTag.vhea);
				yield return ((uint)KnownTableTag.maxp);
			}
		}

		internal override void Read(TrueTypeOpenReader reader, uint length)
		{
			ushort[] advances = new ushort[Font.GetTable<vheaTable>(KnownTableTag.vhea).numOfLongVerMetrics];
			// Sized to the larger of the two counts: with 3 long metrics and 10 glyphs, 3 pairs
			// are read, then 7 bearings on their own.
			short[] topSideBearings = new short[Math.Max(advances.Length, (int)Font.GetTable<maxpTable>(KnownTableTag.maxp).numGlyphs)];
			for (int i = 0; i < advances.Length; i++)
			{
				advances[i] = reader.ReadUInt16();
				topSideBearings[i] = reader.ReadInt16();
			}
			for (int i = advances.Length; i < topSideBearings.Length; i++)
			{
				topSideBearings[i] = reader.ReadInt16();
			}
			advanceHeight = new TrueTypeOpenGlyphAdvancesProvider(advances);
			topSideBearing = new TrueTypeOpenGlyphBearingsProvider(topSideBearings);
		}

		internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
		{
			ushort[] advances = advanceHeight.items;
			short[] topSideBearings = topSideBearing.items;
			// Four bytes per pair plus two per extra bearing, so 3 advances and 10 bearings give
			// 12 + 14 = 26.
			writer.Length = (uint)((advances.Length << 2) + ((topSideBearings.Length - advances.Length) << 1));
			for (int i = 0; i < advances.Length; i++)
			{
				writer.WriteUInt16(advances[i]);
				writer.WriteInt16(topSideBearings[i]);
			}
			for (int i = advances.Length; i < topSideBearings.Length; i++)
			{
				writer.WriteInt16(topSideBearings[i]);
			}
			checkSum = default;
			return writer.Length;
		}

		internal override TrueTypeOpenFontTable CreateSubset(ICollection<ushort> glyphs) => MemberwiseClone();

		internal override void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs)
		{
		}
	}
}
