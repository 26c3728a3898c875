/*
 * Collects the characters and glyphs of consecutive glyph runs into shared parallel lists, so that
 * many runs can share the same storage. Callers set the properties, add characters with their
 * cluster entries, and add glyphs with their indices, advances, offsets and flags. Each call to
 * ToGlyphRun then cuts everything added since the previous call into a GlyphRun. The GetX,
 * GetAdvance and Increment methods read or adjust slices of that storage by absolute position.
 */
using RalsaLin.Office;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing.Text;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.TextFormatting;
using RalsaLin.Office.Collections;

namespace RalsaLin.Office.Drawing.Text.Formatting
{
    internal sealed class GlyphRunBuffer
    {
        /// <summary>
        /// Turns the reused mutable properties into the object handed to each run through the
        /// Properties getter.
        /// </summary>
        private readonly GlyphRunPropertiesCache cache = new GlyphRunPropertiesCache();

        /// <summary>
        /// These two lists are indexed by character position and always grow together, one cluster
        /// entry per character.
        /// </summary>
        private readonly ArrayList<char> characters = new ArrayList<char>();
        private readonly ArrayList<int> clusterMap = new ArrayList<int>();
        /// <summary>
        /// These four lists are indexed by glyph position and grow together, so glyph i has its
        /// index, advance, offset and flags at the same position in each list.
        /// </summary>
        private readonly ArrayList<int> indices = new ArrayList<int>();
        private readonly ArrayList<int> advances = new ArrayList<int>();
        private readonly ArrayList<GlyphOffset> offsets = new ArrayList<GlyphOffset>();
        private readonly ArrayList<GlyphFlags> flags = new ArrayList<GlyphFlags>();

        /// <summary>
        /// These mark where the pending run starts in the character lists and the glyph lists; only
        /// ToGlyphRun moves them.
        /// </summary>
        private int offsetToFirstChar, offsetToFirstGlyph;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private GlyphRunProperties mutableProperties = new GlyphRunProperties();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private GlyphRunProperties cachedProperties;

        // ---------------------------------------------------------------------

        public GlyphRunProperties Properties
        {
            get
            {
                // Cache is called at most once between two SetProperties calls, however often
                // Properties is read.
                if (cachedProperties == null)
                    cachedProperties = cache.Cache(mutableProperties);

                return cachedProperties;
            }
        }

        // ---------------------------------------------------------------------

        internal double Advance
        {
            // Sums the integer advances of the glyphs added since the last ToGlyphRun and scales
            // the sum back by Font.Scale; with no pending glyphs the result is 0.
            get { return GetAdvance(offsetToFirstGlyph, indices.Count - offsetToFirstGlyph) * Properties.Font.Scale; }
        }

        // ---------------------------------------------------------------------

        public void SetProperties(CanonicalGlyphTypeface typeface, CanonicalCompositeTypeface deviceFont, string deviceFontName, double size,
            Language language, Color color, FlowDirection flowDirection)
        {
            mutableProperties.Set(typeface, deviceFont, deviceFontName, size, language, color, flowDirection);
            // Clearing the cached value makes the next Properties read cache the new settings.
            cachedProperties = null;
        }

        public void EnsureCharacterCapacity(int characterCountToAdd)
        {
            characters.EnsureCapacity(characterCountToAdd);
            clusterMap.EnsureCapacity(characterCountToAdd);
        }

        /// <summary>
        /// Stores no capacity itself, so EnsureCharacterCapacity must have reserved room for this
        /// character first.
        /// </summary>
        public void AddCharacterUnsafe(char ch, int cluster)
        {
            characters.AddUnsafe(ch);
            // Cluster values are stored as absolute glyph positions; with 10 glyphs already in
            // earlier runs, cluster 2 is stored as 12.
            clusterMap.AddUnsafe(offsetToFirstGlyph + cluster);
        }

        /// <summary>
        /// Maps each character one to one onto consecutive glyphs; starting at cluster 4 with
        /// offsetToFirstGlyph 10, three characters map to 14, 15 and 16.
        /// </summary>
        public void AddCharacters(string text, int offsetToFirstChar, int length, int cluster)
        {
            characters.EnsureCapacity(length);
            clusterMap.EnsureCapacity(length);

            cluster += offsetToFirstGlyph;

            for (int i = 0; i < length; i++)
            {
                characters.AddUnsafe(text[offsetToFirstChar + i]);
                clusterMap.AddUnsafe(cluster + i);
            }
        }

        /// <summary>
        /// If you need to add glyphs more than one at a time, call this first to
        /// guarantee that we have sufficient space.
        /// </summary>
        public void EnsureGlyphCapacity(int glyphCountToAdd)
        {
            indices.EnsureCapacity(glyphCountToAdd);
            advances.EnsureCapacity(glyphCountToAdd);
            offsets.EnsureCapacity(glyphCountToAdd);
            flags.EnsureCapacity(glyphCountToAdd);
        }

        /// <summary>
        /// Needs room reserved by EnsureGlyphCapacity, as for AddCharacterUnsafe.
        /// </summary>
        public void AddGlyphUnsafe(int index, int advance, GlyphOffset offset, GlyphFlags flags)
        {
            indices.AddUnsafe(index);
            advances.AddUnsafe(advance);
            offsets.AddUnsafe(offset);
            this.flags.AddUnsafe(flags);
        }

        // ---------------------------------------------------------------------

        public void AddWpfCharacters(IList<char> wpfCharacters, IList<ushort> wpfClusterMap)
        {
            characters.AddRange(wpfCharacters);

            int count;

            // A supplied map is relative to the run and is shifted by offsetToFirstGlyph, like the
            // other Add methods.
            if (wpfClusterMap != null)
            {
                count = wpfClusterMap.Count;
                clusterMap.EnsureCapacity(count);

                for (int i = 0; i < count; i++)
                    clusterMap.AddUnsafe(offsetToFirstGlyph + wpfClusterMap[i]);
            }
            else
            {
                // Without a map each character gets its own glyph; with offsetToFirstGlyph 10,
                // three characters map to 10, 11 and 12.
                count = wpfCharacters.Count;
                clusterMap.EnsureCapacity(count);

                int first = offsetToFirstGlyph;
                int afterLast = first + count;

                for (int i = first; i < afterLast; i++)
                    clusterMap.AddUnsafe(i);
            }
        }

        public void AddWpfGlyphs(IList<ushort> wpfIndices, IList<double> wpfAdvances, IList<System.Windows.Point> wpfOffsets)
        {
            int count = wpfIndices.Count;

            indices.EnsureCapacity(count);

            for (int i = 0; i < count; i++)
                indices.AddUnsafe(wpfIndices[i]);

            // Reads Properties, so SetProperties must come first; with Scale 0.25, a WPF advance
            // of 3.0 is stored as 12.
            double wpfToDevice = 1.0 / Properties.Font.Scale;

            advances.EnsureCapacity(count);

            for (int i = 0; i < count; i++)
                advances.AddUnsafe(NumberUtility.Round(wpfAdvances[i] * wpfToDevice));

            offsets.EnsureCapacity(count);

            // When offsets are given, one is read per glyph index; otherwise every glyph gets a
            // default offset.
            if (wpfOffsets != null && wpfOffsets.Count > 0)
            {
                for (int i = 0; i < count; i++)
                {
                    System.Windows.Point wpfOffset = wpfOffsets[i];
                    offsets.AddUnsafe(new GlyphOffset(NumberUtility.Round(wpfOffset.X * wpfToDevice), NumberUtility.Round(wpfOffset.Y * wpfToDevice)));
                }
            }
            else
            {
                offsets.AddDefaultUnsafe(count);
            }

            flags.EnsureCapacity(count);
            // WPF input carries no glyph flags, so each added glyph gets the default value.
            flags.AddDefaultUnsafe(count);
        }

        // ---------------------------------------------------------------------

        public GlyphRun ToGlyphRun()
        {
            // Covers everything added since the last call; the run keeps this buffer and reads its
            // data back through the GetX methods.
            GlyphRun glyphRun = new GlyphRun(Properties, offsetToFirstChar, characters.Count - offsetToFirstChar,
                offsetToFirstGlyph, indices.Count - offsetToFirstGlyph, this);
            // Moving the markers to the current ends starts the next run empty, so later adds
            // don't change this run's range.
            offsetToFirstChar = characters.Count;
            offsetToFirstGlyph = indices.Count;
            return glyphRun;
        }

        /// <summary>
        /// Each segment is a window onto the shared list rather than a separate array.
        /// </summary>
        internal ArrayListSegment<char> GetCharacters(int offsetToFirst, int count)
        {
            return new ArrayListSegment<char>(characters, offsetToFirst, count);
        }

        internal ArrayListSegment<int> GetClusterMap(int offsetToFirst, int count)
        {
            return new ArrayListSegment<int>(clusterMap, offsetToFirst, count);
        }

        internal ArrayListSegment<int> GetIndices(int offsetToFirst, int count)
        {
            return new ArrayListSegment<int>(indices, offsetToFirst, count);
        }

        internal ArrayListSegment<int> GetAdvances(int offsetToFirst, int count)
        {
            return new ArrayListSegment<int>(advances, offsetToFirst, count);
        }

        internal ArrayListSegment<GlyphOffset> GetOffsets(int offsetToFirst, int count)
        {
            return new ArrayListSegment<GlyphOffset>(offsets, offsetToFirst, count);
        }

        internal ArrayListSegment<GlyphFlags> GetFlags(int offsetToFirst, int count)
        {
            return new ArrayListSegment<GlyphFlags>(flags, offsetToFirst, count);
        }

        /// <summary>
        /// Positions are absolute in the glyph lists; the result is in device units, not scaled by
        /// Font.Scale.
        /// </summary>
        internal int GetAdvance(int offsetToFirst, int count)
        {
            int advance = 0;

            for (int i = 0; i < count; i++)
                advance += advances[offsetToFirst + i];

            return advance;
        }

        /// <summary>
        /// Adds the same value to every advance in the range, so the range's total grows by count
        /// times value.
        /// </summary>
        internal void IncrementAdvance(int offsetToFirst, int count, int value)
        {
            for (int i = 0; i < count; i++)
                advances[offsetToFirst + i] += value;
        }

        internal void IncrementOffset(int offsetToFirst, int count, int valueX, int valueY)
        {
            for (int i = 0; i < count; i++)
            {
                GlyphOffset offset = offsets[offsetToFirst + i];
                // GlyphOffset is rebuilt because the stored values are replaced, not changed in
                // place.
                offsets[offsetToFirst + i] = new GlyphOffset(offset.X + valueX, offset.Y + valueY);
            }
        }
    }
}
