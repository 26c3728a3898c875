/*
 * An immutable value that pairs an angle with a position, both read from a connection-site
 * element. Equality needs both parts to match, and the hash XORs the two parts' hashes. Text
 * output passes the same format and provider down to each part.
 */
using System;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Office.DrawingML
{
    [DebuggerDisplay("{ToString(\"0.###\", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
    internal readonly struct AdjustConnectionSite : IEquatable<AdjustConnectionSite>, IFormattable
    {
        public AdjustConnectionSite(AdjustValue angle, AdjustPoint position)
        {
            Angle = angle;
            Position = position;
        }

        public AdjustValue Angle { get; }

        public AdjustPoint Position { get; }

        public override int GetHashCode() => Angle.GetHashCode() ^ Position.GetHashCode();

        public bool Equals(AdjustConnectionSite other) => (Angle.Equals(other.Angle) && Position.Equals(other.Position));

        public override bool Equals(object obj) => (obj is AdjustConnectionSite value) && Equals(value);

        public override string ToString() => ToString(null, null);

        /// <summary>
        /// Produces "Angle = …, Position = …". The outer string.Format uses the provider too, so
        /// the parts and the surrounding text are formatted with the same culture.
        /// </summary>
        public string ToString(string format, IFormatProvider formatProvider) =>
            string.Format(formatProvider, "Angle = {0}, Position = {1}", Angle.ToString(format, formatProvider), Position.ToString(format, formatProvider));

        public static bool operator ==(AdjustConnectionSite x, AdjustConnectionSite y) => x.Equals(y);

        public static bool operator !=(AdjustConnectionSite x, AdjustConnectionSite y) => !(x == y);
    }
}
