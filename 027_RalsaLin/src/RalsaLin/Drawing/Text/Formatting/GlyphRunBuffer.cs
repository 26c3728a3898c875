/*
 * Collects the characters, cluster mappings and glyph data for a sequence of glyph runs in shared
 * growable lists, then hands out each finished run as a slice of those lists. Callers set
 * properties, add characters and glyphs, then call ToGlyphRun, which captures the start offsets
 * and counts for everything added since the previous call and moves the start offsets to the
 * current ends. Cluster values are stored shifted by the current run's glyph start, so they index
 * the shared glyph lists directly. Properties are fetched from a cache lazily, and SetProperties
 * drops the fetched instance.
 */
namespace RalsaLin.Drawing.Text.Formatting
{
	using System.Collections.Generic;
	using System.Diagnostics;
	using RalsaLin.Collections;

	sealed class GlyphRunBuffer
	{
		readonly GlyphRunPropertiesCache cache = new GlyphRunPropertiesCache();

		/// <summary>
		/// Kept in step with clusterMap: one entry per character, where clusterMap holds the
		/// absolute index into the glyph lists of that character's cluster.
		/// </summary>
		readonly ArrayList<char> characters = new ArrayList<char>();
		readonly ArrayList<int> clusterMap = new ArrayList<int>();

		/// <summary>
		/// The four glyph lists are kept in step, one entry per glyph; advances and offsets are
		/// integers that become output units when multiplied by Properties.Font.Scale.
		/// </summary>
		readonly ArrayList<int> indices = new ArrayList<int>();
		readonly ArrayList<int> advances = new ArrayList<int>();
		readonly ArrayList<GlyphOffset> offsets = new ArrayList<GlyphOffset>();
		readonly ArrayList<GlyphFlags> flags = new ArrayList<GlyphFlags>();

		/// <summary>
		/// Overwritten by every SetProperties call, so runs receive the instance returned by the
		/// cache instead of this one.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		GlyphRunProperties mutableProperties = new GlyphRunProperties();

		/// <summary>
		/// Start of the run being built in the character and glyph lists; entries before these
		/// belong to runs already returned by ToGlyphRun.
		/// </summary>
		int offsetToFirstChar;
		int offsetToFirstGlyph;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		GlyphRunProperties cachedProperties;

		public GlyphRunProperties Properties
		{
			get
			{
				if (cachedProperties == null)
				{
					cachedProperties = cache.Cache(mutableProperties);
				}
				return cachedProperties;
			}
		}

		/// <summary>
		/// Sums the integer advances added since the last ToGlyphRun and scales them, e.g. advances
		/// 500 and 600 with scale 0.01 give 11.0.
		/// </summary>
		internal double Advance => GetAdvance(offsetToFirstGlyph, indices.Count - offsetToFirstGlyph) * Properties.Font.Scale;

		public void SetProperties(
			CanonicalGlyphTypeface typeface,
			CanonicalCompositeTypeface deviceFont,
			string deviceFontName,
			double size,
			Language language,
			Color color,
			FlowDirection flowDirection)
		{
			mutableProperties.Set(
				typeface,
				deviceFont,
				deviceFontName,
				size,
				language,
				color,
				flowDirection);
			// Forces the next Properties read to go back to the cache, so later runs see the new
			// values while runs already built keep the instance they were given.
			this.cachedProperties = null;
		}

		public void EnsureCharacterCapacity(int characterCountToAdd)
		{
			this.characters.EnsureCapacity(characterCountToAdd);
			this.clusterMap.EnsureCapacity(characterCountToAdd);
		}

		/// <summary>
		/// Requires room reserved by EnsureCharacterCapacity; cluster is relative to the current
		/// run, e.g. cluster 2 with 10 glyphs already in earlier runs stores 12.
		/// </summary>
		public void AddCharacterUnsafe(char ch, int cluster)
		{
			this.characters.AddUnsafe(ch);
			this.clusterMap.AddUnsafe(offsetToFirstGlyph + cluster);
		}

		/// <summary>
		/// Maps character i to glyph cluster + i, one glyph per character; e.g. length 3, cluster 0
		/// and a glyph start of 5 store clusters 5, 6, 7.
		/// </summary>
		public void AddCharacters(string text, int offsetToFirstChar, int length, int cluster = 0)
		{
			this.characters.EnsureCapacity(length);
			this.clusterMap.EnsureCapacity(length);

			cluster += this.offsetToFirstGlyph;
			for (int i = 0; i < length; i++)
			{
				this.characters.AddUnsafe(text[offsetToFirstChar + i]);
				this.clusterMap.AddUnsafe(cluster + i);
			}
		}

		public void EnsureGlyphCapacity(int glyphCountToAdd)
		{
			this.indices.EnsureCapacity(glyphCountToAdd);
			this.advances.EnsureCapacity(glyphCountToAdd);
			this.offsets.EnsureCapacity(glyphCountToAdd);
			this.flags.EnsureCapacity(glyphCountToAdd);
		}

		/// <summary>
		/// Requires room reserved by EnsureGlyphCapacity.
		/// </summary>
		public void AddGlyphUnsafe(int index, int advance, GlyphOffset offset = default, GlyphFlags flags = default)
		{
			this.indices.AddUnsafe(index);
			this.advances.AddUnsafe(advance);
			this.offsets.AddUnsafe(offset);
			this.flags.AddUnsafe(flags);
		}

		/// <summary>
		/// WPF cluster values are relative to the run, so each is rebased by the glyph start; a
		/// null map is treated as one glyph per character.
		/// </summary>
		public void AddWpfCharacters(IList<char> wpfCharacters, IList<ushort> wpfClusterMap)
		{
			this.characters.AddRange(wpfCharacters);

			if (wpfClusterMap != null)
			{
				Debug.Assert(wpfCharacters.Count == wpfClusterMap.Count);
				int wpfClusterCount = wpfClusterMap.Count;
				this.clusterMap.EnsureCapacity(wpfClusterCount);
				for (int i = 0; i < wpfClusterCount; i++)
				{
					this.clusterMap.AddUnsafe(offsetToFirstGlyph + wpfClusterMap[i]);
				}
			}
			else
			{
				int wpfClusterCount = wpfCharacters.Count;
				this.clusterMap.EnsureCapacity(wpfClusterCount);
				for (int i = this.offsetToFirstGlyph, max = i + wpfClusterCount; i < max; i++)
				{
					this.clusterMap.AddUnsafe(i);
				}
			}
		}

		/// <summary>
		/// Converts WPF's scaled doubles to integer units by dividing by the font scale and
		/// rounding, e.g. advance 7.5 at scale 0.01 becomes 750. Properties must be set first
		/// because the scale is read from them. Null or empty offsets become default offsets, and
		/// every flag is default.
		/// </summary>
		public void AddWpfGlyphs(IList<ushort> wpfIndices, IList<double> wpfAdvances, IList<System.Windows.Point> wpfOffsets)
		{
			int count = wpfIndices.Count;

			indices.EnsureCapacity(count);
			for (int i = 0; i < count; i++)
			{
				indices.AddUnsafe(wpfIndices[i]);
			}

			double fontScale = 1 / Properties.Font.Scale;

			advances.EnsureCapacity(count);
			for (int i = 0; i < count; i++)
			{
				advances.AddUnsafe(NumberUtility.Round(wpfAdvances[i] * fontScale));
			}

			offsets.EnsureCapacity(count);
			if (wpfOffsets == null || wpfOffsets.Count == 0)
			{
				offsets.AddDefaultUnsafe(count);
			}
			else
			{
				for (int i = 0; i < count; i++)
				{
					System.Windows.Point point = wpfOffsets[i];
					offsets.AddUnsafe(new GlyphOffset(
						NumberUtility.Round(point.X * fontScale),
						NumberUtility.Round(point.Y * fontScale)));
				}
			}

			flags.EnsureCapacity(count);
			flags.AddDefaultUnsafe(count);
		}

		/// <summary>
		/// The run covers everything from the start offsets to the list ends, e.g. 8 characters
		/// with a start of 5 give a 3-character run, and the start then becomes 8 for the next run.
		/// </summary>
		public GlyphRun ToGlyphRun()
		{
			var run = new GlyphRun(Properties, offsetToFirstChar, characters.Count - offsetToFirstChar,
				offsetToFirstGlyph, indices.Count - offsetToFirstGlyph, this);

			offsetToFirstChar = characters.Count;
			offsetToFirstGlyph = indices.Count;

			return run;
		}

		/// <summary>
		/// Each accessor wraps the given slice of one shared list in a segment, which is how a
		/// GlyphRun reaches the data it was built over.
		/// </summary>
		internal ArrayListSegment<char> GetCharacters(int offsetToFirst, int count)
		{
			return new ArrayListSegment<char>(characters, offsetToFirst, count);
		}

		internal ArrayListSegment<int> GetClusterMap(int offsetToFirst, int count)
		{
			return new ArrayListSegment<int>(this.clusterMap, offsetToFirst, count);
		}

		internal ArrayListSegment<int> GetIndices(int offsetToFirst, int count)
		{
			return new ArrayListSegment<int>(this.indices, offsetToFirst, count);
		}

		internal ArrayListSegment<int> GetAdvances(int offsetToFirst, int count)
		{
			return new ArrayListSegment<int>(this.advances, offsetToFirst, count);
		}

		internal ArrayListSegment<GlyphOffset> GetOffsets(int offsetToFirst, int count)
		{
			return new ArrayListSegment<GlyphOffset>(this.offsets, offsetToFirst, count);
		}

		internal ArrayListSegment<GlyphFlags> GetFlags(int offsetToFirst, int count)
		{
			return new ArrayListSegment<GlyphFlags>(this.flags, offsetToFirst, count);
		}

		/// <summary>
		/// Returns the unscaled integer sum; 0 when count is 0.
		/// </summary>
		internal int GetAdvance(int offsetToFirst, int count)
		{
			int advance = 0;
			for (int i = 0; i < count; i++)
			{
				advance += advances[offsetToFirst + i];
			}
			return advance;
		}

		/// <summary>
		/// Adds the same integer amount to each of count consecutive advances.
		/// </summary>
		internal void IncrementAdvance(int offsetToFirst, int count, int value)
		{
			for (int i = 0; i < count; i++)
			{
				this.advances[offsetToFirst + i] += value;
			}
		}

		/// <summary>
		/// Shifts each offset by the same amount by storing a new GlyphOffset in place of the old
		/// one.
		/// </summary>
		internal void IncrementOffset(int offsetToFirst, int count, int valueX, int valueY)
		{
			for (int i = 0; i < count; i++)
			{
				var offset = offsets[offsetToFirst + i];
				offsets[offsetToFirst + i] = new GlyphOffset(offset.X + valueX, offset.Y + valueY);
			}
		}
	}
}
