/*
 * Represents a run of shaped glyphs as a small value view into a shared GlyphRunBuffer: a
 * character range, a glyph range and the run's properties. Clusters are found from the cluster
 * map, which gives the buffer glyph index for each character. The two enumerators walk that map
 * forward or backward to produce character and glyph counts per cluster. Advances and offsets are
 * stored as integer font units and are converted to and from layout units with
 * Properties.Font.Scale.
 */
namespace RalsaLin.Office.Drawing.Text.Formatting {
	using Collections;
	using OpenType;
	using System;
	using System.Collections;
	using System.Collections.Generic;
	using System.Diagnostics;

	/// <summary>
	/// Copying a GlyphRun copies only offsets and a reference, so Slice and Append create new views
	/// over the same buffer data. IncrementAdvance and IncrementOffset change that shared data.
	/// </summary>
	internal readonly struct GlyphRun {
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly int offsetToFirstChar;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly int charCount;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly int offsetToFirstGlyph;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly int glyphCount;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly GlyphRunBuffer buffer;

		public GlyphRunProperties Properties { get; }

		internal GlyphRun(GlyphRunProperties properties, int offsetToFirstChar, int charCount, int offsetToFirstGlyph, int glyphCount, GlyphRunBuffer buffer) {
			this.Properties = properties;
			this.offsetToFirstChar = offsetToFirstChar;
			this.charCount = charCount;
			this.offsetToFirstGlyph = offsetToFirstGlyph;
			this.glyphCount = glyphCount;
			this.buffer = buffer;
		}

		public GlyphRunSize Size { get { return new GlyphRunSize(this.charCount, this.glyphCount); } }

		public ClusterEnumerator ClusterSizes { get { return new ClusterEnumerator(this); } }

		/// <summary>
		/// Each step groups consecutive characters that share a cluster-map value. The glyph count
		/// is the next different value minus this one, and the last cluster extends to the end of
		/// the run's glyphs. For example, the map [5,5,6,8] with glyphs ending at 10 yields (2
		/// chars, 1 glyph), (1, 2), (1, 2).
		/// </summary>
		public struct ClusterEnumerator : IEnumerator<GlyphRunSize>, IEnumerable<GlyphRunSize> {
			private readonly ArrayListSegment<int> clusterMap;
			private readonly int offsetToAfterLastGlyph;
			private GlyphRunSize current;
			private int nextClusterIndex;

			internal ClusterEnumerator(GlyphRun glyphRun) {
				this.clusterMap = glyphRun.ClusterMap;
				this.offsetToAfterLastGlyph = glyphRun.offsetToFirstGlyph + glyphRun.glyphCount;
				this.current = new GlyphRunSize();
				this.nextClusterIndex = 0;
			}

			/// <summary>
			/// Returns a copy of this struct, so a foreach over ClusterSizes starts from the first
			/// cluster.
			/// </summary>
			public ClusterEnumerator GetEnumerator() { return this; }
			public GlyphRunSize Current => this.current;
			public bool MoveNext() {
				if (this.nextClusterIndex >= this.clusterMap.Count) {
					this.current = new GlyphRunSize();
					return false;
				}
				var charCount = 1;
				var glyphCount = 1;
				var lastClusterMapValue = this.clusterMap[this.nextClusterIndex];
				++this.nextClusterIndex;
				while (this.nextClusterIndex < this.clusterMap.Count) {
					var clusterMapValue = this.clusterMap[this.nextClusterIndex];
					if (clusterMapValue == lastClusterMapValue)
						++charCount;
					else {
						glyphCount = clusterMapValue - lastClusterMapValue;
						this.current = new GlyphRunSize(charCount, glyphCount);
						return true;
					}
					++this.nextClusterIndex;
				}
				// The last cluster owns every remaining glyph up to the end of the run.
				glyphCount = this.offsetToAfterLastGlyph - lastClusterMapValue;
				this.current = new GlyphRunSize(charCount, glyphCount);
				return true;
			}
			IEnumerator<GlyphRunSize> IEnumerable<GlyphRunSize>.GetEnumerator() => this;
			IEnumerator IEnumerable.GetEnumerator() => this;
			object IEnumerator.Current => this.Current;
			void IEnumerator.Reset() { this.current = new GlyphRunSize(); this.nextClusterIndex = 0; }
			void IDisposable.Dispose() { }
		}

		public ReversedClusterEnumerator ReversedClusterSizes { get { return new ReversedClusterEnumerator(this); } }

		/// <summary>
		/// Walks the clusters from the last to the first. previousClusterMapValue holds the start
		/// of the cluster yielded just before, initially the end of the run's glyphs. For the map
		/// [5,5,6,8] ending at 10, this yields (1, 2), (1, 2), (2, 1).
		/// </summary>
		public struct ReversedClusterEnumerator : IEnumerator<GlyphRunSize>, IEnumerable<GlyphRunSize> {
			private readonly ArrayListSegment<int> clusterMap;
			private readonly int offsetToAfterLastGlyph;
			private GlyphRunSize current;
			private int nextClusterIndex;
			private int previousClusterMapValue;

			internal ReversedClusterEnumerator(GlyphRun glyphRun) {
				this.clusterMap = glyphRun.ClusterMap;
				this.offsetToAfterLastGlyph = glyphRun.offsetToFirstGlyph + glyphRun.glyphCount;
				this.current = new GlyphRunSize();
				this.nextClusterIndex = this.clusterMap.Count - 1;
				this.previousClusterMapValue = this.offsetToAfterLastGlyph;
			}

			public ReversedClusterEnumerator GetEnumerator() { return this; }
			public GlyphRunSize Current => this.current;

			public bool MoveNext() {
				if (this.nextClusterIndex < 0) {
					this.current = new GlyphRunSize();
					return false;
				}
				var charCount = 1;
				var glyphCount = 1;
				var lastClusterIndexValue = this.clusterMap[this.nextClusterIndex];
				--this.nextClusterIndex;
				while (this.nextClusterIndex >= 0) {
					var clusterIndexValue = this.clusterMap[this.nextClusterIndex];
					if (clusterIndexValue == lastClusterIndexValue)
						++charCount;
					else {
						glyphCount = this.previousClusterMapValue - lastClusterIndexValue;
						this.current = new GlyphRunSize(charCount, glyphCount);
						this.previousClusterMapValue = lastClusterIndexValue;
						return true;
					}
					--this.nextClusterIndex;
				}
				glyphCount = this.previousClusterMapValue - lastClusterIndexValue;
				this.current = new GlyphRunSize(charCount, glyphCount);
				this.previousClusterMapValue = lastClusterIndexValue;
				return true;
			}
			IEnumerator<GlyphRunSize> IEnumerable<GlyphRunSize>.GetEnumerator() => this;
			IEnumerator IEnumerable.GetEnumerator() => this;
			object IEnumerator.Current => this.Current;
			void IEnumerator.Reset() { this.current = new GlyphRunSize(); this.nextClusterIndex = this.clusterMap.Count - 1; this.previousClusterMapValue = this.offsetToAfterLastGlyph; }
			void IDisposable.Dispose() { }
		}

		public ArrayListSegment<char> Characters { get { return this.buffer.GetCharacters(this.offsetToFirstChar, this.charCount); } }

		private ArrayListSegment<int> ClusterMap { get { return this.buffer.GetClusterMap(this.offsetToFirstChar, this.charCount); } }

		public ArrayListSegment<int> Indices { get { return this.buffer.GetIndices(this.offsetToFirstGlyph, this.glyphCount); } }

		public ArrayListSegment<int> Advances { get { return this.buffer.GetAdvances(this.offsetToFirstGlyph, this.glyphCount); } }

		public ArrayListSegment<GlyphOffset> Offsets { get { return this.buffer.GetOffsets(this.offsetToFirstGlyph, this.glyphCount); } }

		internal ArrayListSegment<GlyphFlags> Flags { get { return this.buffer.GetFlags(this.offsetToFirstGlyph, this.glyphCount); } }

		/// <summary>
		/// Buffer advances are in font units, and Scale turns them into layout units. For example,
		/// size 12 with 1000 units per em gives a scale of 0.012, so 500 units become 6.0.
		/// </summary>
		internal double Advance { get { return this.buffer.GetAdvance(this.offsetToFirstGlyph, this.glyphCount) * this.Properties.Font.Scale; } }

		/// <summary>
		/// Cluster-map values are buffer glyph indices, so the run's first glyph offset is
		/// subtracted to make the result local to the run.
		/// </summary>
		internal int GetGlyphOffset(int charOffset) { return this.ClusterMap[charOffset] - this.offsetToFirstGlyph; }

		public override string ToString() => new string(this.Characters.ToArray());

		/// <summary>
		/// Two runs can be merged only when they share properties and buffer and are contiguous in
		/// both characters and glyphs.
		/// </summary>
		internal bool CanAppend(ref GlyphRun value) {
			return value.Properties == this.Properties && value.buffer == this.buffer && value.offsetToFirstChar == this.offsetToFirstChar + this.charCount && value.offsetToFirstGlyph == this.offsetToFirstGlyph + this.glyphCount;
		}

		internal GlyphRun Append(ref GlyphRun value) {
			return new GlyphRun(this.Properties, this.offsetToFirstChar, this.charCount + value.charCount, this.offsetToFirstGlyph, this.glyphCount + value.glyphCount, this.buffer);
		}

		internal double GetAdvance(int index, int count) { return this.buffer.GetAdvance(this.offsetToFirstGlyph + index, count) * this.Properties.Font.Scale; }

		/// <summary>
		/// Converts a layout-unit change back into rounded font units before storing it in the
		/// buffer.
		/// </summary>
		internal void IncrementAdvance(int index, int count, double value) { this.buffer.IncrementAdvance(this.offsetToFirstGlyph + index, count, NumberUtility.Round(value / this.Properties.Font.Scale)); }

		internal void IncrementOffset(int index, int count, double valueX, double valueY) {
			var scale = this.Properties.Font.Scale;
			this.buffer.IncrementOffset(this.offsetToFirstGlyph + index, count, NumberUtility.Round(valueX / scale), NumberUtility.Round(valueY / scale));
		}

		internal GlyphRun Slice(int charStart, int charLength, int glyphStart, int glyphLength) { return new GlyphRun(this.Properties, this.offsetToFirstChar + charStart, charLength, this.offsetToFirstGlyph + glyphStart, glyphLength, this.buffer); }
	}
}
