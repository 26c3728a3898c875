/*
 * Groups the four side borders of an element and exposes them by BorderType, by Side, and as an
 * ordered sequence of type/border pairs. The indexer and SupportedTypes are both virtual, so a
 * derived type can widen them together. Enumeration walks SupportedTypes and reads each entry
 * through the indexer, and ToString builds its text from that enumeration.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Text;

namespace External.Rendering.DocumentObjectModel
{
    internal class Borders : IEnumerable<KeyValuePair<BorderType, Border>>
    {
        public Border Left { get; set; }
        public Border Right { get; set; }
        public Border Top { get; set; }
        public Border Bottom { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected virtual IEnumerable<BorderType> SupportedTypes
            => supportedTypes;

        /// <summary>
        /// Enumeration order is Left, Top, Right, Bottom, which differs from the property
        /// declaration order and sets the order of ToString's text.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly BorderType[] supportedTypes = new[] { BorderType.Left, BorderType.Top, BorderType.Right, BorderType.Bottom };

        /// <summary>
        /// Any type other than the four sides throws NotSupportedException on both get and set.
        /// </summary>
        public virtual Border this[BorderType type]
        {
            get
            {
                return type switch
                {
                    BorderType.Left => Left,
                    BorderType.Right => Right,
                    BorderType.Top => Top,
                    BorderType.Bottom => Bottom,
                    _ => throw new NotSupportedException("Not supported border type.")
                };
            }
            set
            {
                switch (type)
                {
                    case BorderType.Left:
                        Left = value;
                        break;

                    case BorderType.Right:
                        Right = value;
                        break;

                    case BorderType.Top:
                        Top = value;
                        break;

                    case BorderType.Bottom:
                        Bottom = value;
                        break;

                    default:
                        throw new NotSupportedException("Not supported border type.");
                }
            }
        }

        public Border this[Side side]
            => this[FromSide(side)];

        /// <summary>
        /// Each Side value maps to the BorderType of the same name; any other value throws.
        /// </summary>
        public static BorderType FromSide(Side side)
        {
            return side switch
            {
                Side.Left => BorderType.Left,
                Side.Right => BorderType.Right,
                Side.Top => BorderType.Top,
                Side.Bottom => BorderType.Bottom,
                _ => throw new NotSupportedException("Not supported side.")
            };
        }

        public IEnumerator<KeyValuePair<BorderType, Border>> GetEnumerator()
        {
            foreach (var type in SupportedTypes)
                yield return new KeyValuePair<BorderType, Border>(type, this[type]);
        }

        IEnumerator IEnumerable.GetEnumerator()
            => GetEnumerator();

        public sealed override string ToString()
        {
            var sb = new StringBuilder();
            foreach (var item in this)
                sb.AppendFormat(CultureInfo.InvariantCulture, "{0}: {1}, ", item.Key, item.Value);

            // Drops the separator after the last pair; with no pairs the builder stays empty and
            // the result is an empty string.
            if (sb.Length >= 2)
                sb.Length -= 2;

            return sb.ToString();
        }

        /// <summary>
        /// Sealed, so equality and hashing stay reference-based from object even though each side
        /// border has value equality.
        /// </summary>
        public sealed override bool Equals(object? obj)
            => base.Equals(obj);

        public sealed override int GetHashCode()
            => base.GetHashCode();
    }
}
