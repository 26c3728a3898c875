/*
 * Value object for a text decoration line made of a pen, a style and a words-only flag, with
 * strict equality over all three and a looser compatibility test.
 */
using System;

namespace RalsaLin.Drawing
{
    internal sealed class TextDecoration : IEquatable<TextDecoration>
    {
        public Pen Pen { get; }
        public TextDecorationStyle Style { get; }
        public bool WordsOnly { get; }

        public TextDecoration(Pen pen, TextDecorationStyle style, bool wordsOnly = false)
        {
            Pen = pen;
            Style = style;
            WordsOnly = wordsOnly;
        }

        public override bool Equals(object obj)
            => obj is TextDecoration other ? Equals(other) : false;

        public bool Equals(TextDecoration other)
            => other is not null && (ReferenceEquals(this, other)
            || Style == other.Style && WordsOnly == other.WordsOnly && Pen == other.Pen);

        /// <summary>
        /// Compatible decorations share style and every pen setting except color; unlike Equals,
        /// this ignores WordsOnly.
        /// </summary>
        internal bool IsCompatibleWith(TextDecoration other)
            => other is not null && (ReferenceEquals(this, other)
            || (Style == other.Style && Pen.EqualsExceptColor(other.Pen)));

        /// <summary>
        /// An empty pen color means the decoration takes the text's color.
        /// </summary>
        internal Color GetColor(Color textColor)
        {
            var color = Pen.Color;
            return color.IsEmpty ? textColor : color;
        }

        /// <summary>
        /// Combines the same three fields that Equals compares, so equal decorations hash alike.
        /// </summary>
        public override int GetHashCode()
            => unchecked(Hash.Scramble(Hash.Multiply((Hash.Multiply(Pen.GetHashCode()) + Style.GetHashCode())) +
                WordsOnly.GetHashCode()));

        /// <summary>
        /// Null-tolerant: two nulls compare equal, and one null compares unequal.
        /// </summary>
        public static bool Equals(TextDecoration @this, TextDecoration other)
            => ReferenceEquals(@this, other) || @this is not null && other is not null
            && @this.Style == other.Style && @this.WordsOnly == other.WordsOnly && @this.Pen == other.Pen;
    }
}
