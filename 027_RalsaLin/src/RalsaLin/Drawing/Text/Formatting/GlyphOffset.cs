/*
 * Immutable integer X and Y glyph offset with value equality and an invariant-culture "(x, y)"
 * text form.
 */
using System;
using System.Globalization;

namespace RalsaLin.Drawing.Text.Formatting {
    internal readonly struct GlyphOffset : IEquatable<GlyphOffset> {
        public int X { get; }
        public int Y { get; }

        public GlyphOffset(int x, int y) {
            this.X = x;
            this.Y = y;
        }

        /// <summary>
        /// XOR of both hashes, so equal offsets always hash the same.
        /// </summary>
        public override int GetHashCode() => X.GetHashCode() ^ Y.GetHashCode();
        public bool Equals(GlyphOffset other) => X == other.X && Y == other.Y;
        public override bool Equals(object obj) => obj is GlyphOffset other && Equals(other);
        /// <summary>
        /// For example, an offset of -3 and 4 prints as "(-3, 4)" whatever the current culture.
        /// </summary>
        public override string ToString() => "(" + X.ToString(CultureInfo.InvariantCulture) + ", " + Y.ToString(CultureInfo.InvariantCulture) + ")";
    }
}
