/*
 * Holds the loca table's per-glyph offsets into the glyph data and builds offset arrays for
 * subsets from them. Read picks 16-bit or 32-bit entries from the head table's indexToLocFormat
 * and sizes the array from maxp's glyph count, so both tables must be reachable through Font when
 * it runs. Write emits whichever element type the array holds. SubsetOffsets marks each kept glyph
 * and its composite components by copying their end offsets, then repacks the marked ranges into
 * consecutive offsets, possibly switching from 32-bit to halved 16-bit entries.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
	#region locaTable

	internal sealed class locaTable : TrueTypeOpenFontTable
	{
		/// <summary>
		/// Either ushort[] or uint[] with numGlyphs + 1 entries after Read; entry i is where glyph
		/// i starts and entry i + 1 where it ends. It stays null if indexToLocFormat is neither 0
		/// nor 1.
		/// </summary>
		internal Array offsets;

		#region Methods

		internal static TrueTypeOpenFontTable Create()
		{
			return new locaTable();
		}

		#endregion

		#region Properties

		public override uint TableTag { get { return (uint)KnownTableTag.loca; } }

		protected override bool IsShareable { get { return true; } }

		/// <summary>
		/// Lists the two tables that Read looks up to choose the entry format and the entry count.
		/// </summary>
		public override IEnumerable<uint> Dependencies
		{
			get
			{
				yield return (uint)KnownTableTag.head;
				yield return (uint)KnownTableTag.maxp;
			}
		}

		#endregion

		#region Read/Write/Subset

		internal override void Read(TrueTypeOpenReader reader, uint length)
		{
			var indexToLocFormat = Font.GetTable<headTable>(KnownTableTag.head).indexToLocFormat;
			switch (indexToLocFormat)
			{
				case 0:
					// There is one more entry than there are glyphs, so the last glyph also has an
					// end offset.
					var shortOffsets = new ushort[Font.GetTable<maxpTable>(KnownTableTag.maxp).numGlyphs + 1];
					for (var i = 0; i < shortOffsets.Length; i++)
						shortOffsets[i] = reader.ReadOffset16();
					offsets = shortOffsets;
					break;
				case 1:
					var longOffsets = new uint[Font.GetTable<maxpTable>(KnownTableTag.maxp).numGlyphs + 1];
					for (var i = 0; i < longOffsets.Length; i++)
						longOffsets[i] = reader.ReadOffset32();
					offsets = longOffsets;
					break;
			}
		}

		internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
		{
			var shortOffsets = offsets as ushort[];
			if (shortOffsets != null)
			{
				// Each 16-bit entry takes two bytes, hence the shift by 1; the 32-bit branch below
				// shifts by 2 for four bytes.
				writer.Length = (uint)(shortOffsets.Length << 1);
				for (var i = 0; i < shortOffsets.Length; i++)
					writer.WriteOffset16(shortOffsets[i]);
			}
			else
			{
				var longOffset = offsets as uint[];
				if (longOffset != null)
				{
					writer.Length = (uint)(longOffset.Length << 2);
					for (var i = 0; i < longOffset.Length; i++)
						writer.WriteOffset32(longOffset[i]);
				}
			}

			checkSum = null;
			return writer.Length;
		}

		/// <summary>
		/// MemberwiseClone is a shallow copy, so the subset table shares the offsets array with
		/// this instance.
		/// </summary>
		internal override TrueTypeOpenFontTable CreateSubset(ICollection<ushort> glyphs)
		{
			return MemberwiseClone();
		}

		internal override void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs)
		{
		}

		#endregion

		#region Helper

		/// <summary>
		/// Returns the offsets unchanged when there is no glyf table or no loaded array. Glyph 0 is
		/// marked first, so it is kept in every subset. The returned array may be shorter than the
		/// original and, for 32-bit input, may come back as ushort[].
		/// </summary>
		internal Array SubsetOffsets(ICollection<int> glyphs)
		{
			var glyf = Font.GetTable<glyfTable>(KnownTableTag.glyf);
			if (glyf == null) return offsets;

			var shortOffsets = offsets as ushort[];
			if (shortOffsets != null)
			{
				var subsetShortOffsets = new ushort[shortOffsets.Length];
				SetSubsetOffset(0, shortOffsets, subsetShortOffsets, glyf);
				foreach (var glyph in glyphs)
					SetSubsetOffset(glyph, shortOffsets, subsetShortOffsets, glyf);
				return UpdateSubsetOffset(shortOffsets, subsetShortOffsets);
			}

			var longOffsets = offsets as uint[];
			if (longOffsets != null)
			{
				var subsetLongOffsets = new uint[longOffsets.Length];
				SetSubsetOffset(0, longOffsets, subsetLongOffsets, glyf);
				foreach (var glyph in glyphs)
					SetSubsetOffset(glyph, longOffsets, subsetLongOffsets, glyf);
				return UpdateSubsetOffset(longOffsets, subsetLongOffsets);
			}

			return offsets;
		}

		/// <summary>
		/// Marks glyph current as kept by copying its original end offset into slot current + 1,
		/// and walks composite components with an explicit stack instead of recursion. A slot
		/// already above zero means the glyph was visited, which stops repeated work on shared
		/// components and loops between composites. Indices outside either array are skipped. A
		/// glyph whose end offset is zero stays unmarked, and its components are not read.
		/// </summary>
		private static void SetSubsetOffset(int glyph, ushort[] shortOffsets, ushort[] subsetShortOffsets, glyfTable glyf)
		{
			var pending = new Stack<int>();
			pending.Push(glyph);
			while (pending.Count > 0)
			{
				var current = pending.Pop();
				if (current < 0 || current + 1 >= shortOffsets.Length || current + 1 >= subsetShortOffsets.Length) continue;
				if (subsetShortOffsets[current + 1] > 0) continue;

				subsetShortOffsets[current + 1] = shortOffsets[current + 1];
				if (subsetShortOffsets[current + 1] == 0) continue;

				var header = glyf.items[current];
				// A negative contour count marks a composite glyph; its component indices sit in
				// glyf.compositeGlyphIndices between the header's two offsets.
				if (header.numberOfContours < 0)
				{
					for (var j = header.compositeGlyphIndexOffset; j < header.compositeGlyphIndexNextOffset; j++)
						pending.Push((int)glyf.compositeGlyphIndices[j]);
				}
			}
		}

		/// <summary>
		/// Performs the same walk as the 16-bit overload, over 32-bit offsets.
		/// </summary>
		private static void SetSubsetOffset(int glyph, uint[] longOffsets, uint[] subsetLongOffsets, glyfTable glyf)
		{
			var pending = new Stack<int>();
			pending.Push(glyph);
			while (pending.Count > 0)
			{
				var current = pending.Pop();
				if (current < 0 || current + 1 >= longOffsets.Length || current + 1 >= subsetLongOffsets.Length) continue;
				if (subsetLongOffsets[current + 1] > 0) continue;

				subsetLongOffsets[current + 1] = longOffsets[current + 1];
				if (subsetLongOffsets[current + 1] == 0) continue;

				var header = glyf.items[current];
				if (header.numberOfContours < 0)
				{
					for (var j = header.compositeGlyphIndexOffset; j < header.compositeGlyphIndexNextOffset; j++)
						pending.Push((int)glyf.compositeGlyphIndices[j]);
				}
			}
		}

		/// <summary>
		/// Rebuilds the offsets so kept glyphs lie back to back and dropped glyphs get zero length.
		/// For original [0,10,20,30] keeping glyphs 0 and 2, marking gives [0,10,0,30]; the loop
		/// then yields [0,10,10,20], because glyph 1 collapses to 10 and glyph 2 adds its length of
		/// 30 − 20.
		/// </summary>
		private static ushort[] UpdateSubsetOffset(ushort[] shortOffsets, ushort[] subsetShortOffsets)
		{
			ushort loc = 0;
			var startAt = 1;

			for (var i = 1; i < subsetShortOffsets.Length; i++)
			{
				var offset = subsetShortOffsets[i];
				if (offset > 0)
				{
					subsetShortOffsets[i - 1] = loc; // fixup starting offset
					loc += (ushort)(offset - shortOffsets[i - 1]);
					subsetShortOffsets[i] = loc;
					startAt = i;
				}
				else
				{
					subsetShortOffsets[i - 1] = subsetShortOffsets[i] = loc;
				}
			}

			// startAt is the last marked slot; the entries after it belong only to dropped
			// trailing glyphs and are cut off.
			startAt++;
			if (startAt < subsetShortOffsets.Length)
				Array.Resize(ref subsetShortOffsets, startAt);

			return subsetShortOffsets;
		}

		/// <summary>
		/// Repacks the offsets like the 16-bit overload. If the final offset halved fits in a
		/// ushort, it returns a ushort[] of halved values over startAt + 1 entries; otherwise it
		/// returns the trimmed uint[]. A final offset of 131070 halves to 65535 and still fits;
		/// 131072 does not.
		/// </summary>
		private static Array UpdateSubsetOffset(uint[] longOffsets, uint[] subsetLongOffsets)
		{
			uint loc = 0;
			uint adjustment = 0;
			var startAt = 1;

			for (var i = 1; i < subsetLongOffsets.Length; i++)
			{
				var offset = subsetLongOffsets[i];
				if (offset > 0)
				{
					subsetLongOffsets[i - 1] = loc; // fixup starting offset

					var diff = offset - longOffsets[i - 1];
					// An odd glyph length is padded by one byte, so offsets stay even enough
					// to halve into the short format.
					adjustment = 0;
					if ((diff % 2) != 0)
						adjustment++;
					loc += diff + adjustment;
					subsetLongOffsets[i] = loc;
					startAt = i;
				}
				else
				{
					subsetLongOffsets[i - 1] = subsetLongOffsets[i] = loc;
				}
			}

			// check adjusted loc and if we can safely save as short offsets
			if ((subsetLongOffsets[startAt] >> 1) <= ushort.MaxValue)
			{
				var subsetShortOffsets = new ushort[startAt + 1];
				for (var i = 0; i < subsetShortOffsets.Length; i++)
					subsetShortOffsets[i] = (ushort)(subsetLongOffsets[i] >> 1);
				return subsetShortOffsets;
			}

			startAt++;
			if (startAt < subsetLongOffsets.Length)
				Array.Resize(ref subsetLongOffsets, startAt);

			return subsetLongOffsets;
		}

		#endregion
	}

	#endregion
}
