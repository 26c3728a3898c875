// Of the same form as FontWeight: an OpenType value, 1 ultra-condensed to 9 ultra-expanded, 5 normal.
using System;

namespace RalsaLin.Drawing
{
    internal readonly struct FontStretch : IFormattable, IEquatable<FontStretch>
    {
        internal readonly int value;

        internal FontStretch(int value)
        {
            this.value = value;
        }

        public static FontStretch Normal => FontStretches.Normal;

        public static FontStretch FromOpenTypeStretch(int stretchValue) => new FontStretch(stretchValue);

        public int ToOpenTypeStretch() => this.value;

        public static int Compare(FontStretch left, FontStretch right) => left.value - right.value;

        public bool Equals(FontStretch obj) => this.value == obj.value;

        public override bool Equals(object obj) => obj is FontStretch other && Equals(other);

        public override int GetHashCode() => this.value;

        public override string ToString() => FontStretches.TryToString(this.value, out string s) ? s : this.value.ToString();

        string IFormattable.ToString(string format, IFormatProvider formatProvider) => ToString();

        public static bool operator ==(FontStretch left, FontStretch right) => left.value == right.value;
        public static bool operator !=(FontStretch left, FontStretch right) => left.value != right.value;
        public static bool operator <(FontStretch left, FontStretch right) => left.value < right.value;
        public static bool operator >(FontStretch left, FontStretch right) => left.value > right.value;
        public static bool operator <=(FontStretch left, FontStretch right) => left.value <= right.value;
        public static bool operator >=(FontStretch left, FontStretch right) => left.value >= right.value;

        public static implicit operator System.Windows.FontStretch(FontStretch value) => System.Windows.FontStretch.FromOpenTypeStretch(value.value);

        public static implicit operator FontStretch(System.Windows.FontStretch value) => new FontStretch(value.ToOpenTypeStretch());
    }

    /// <summary>The named font stretches.</summary>
    internal static class FontStretches
    {
        private static readonly string[] names = { "UltraCondensed", "ExtraCondensed", "Condensed", "SemiCondensed", "Normal", "SemiExpanded", "Expanded", "ExtraExpanded", "UltraExpanded" };

        public static FontStretch UltraCondensed => new FontStretch(1);
        public static FontStretch ExtraCondensed => new FontStretch(2);
        public static FontStretch Condensed => new FontStretch(3);
        public static FontStretch SemiCondensed => new FontStretch(4);
        public static FontStretch Normal => new FontStretch(5);
        public static FontStretch SemiExpanded => new FontStretch(6);
        public static FontStretch Expanded => new FontStretch(7);
        public static FontStretch ExtraExpanded => new FontStretch(8);
        public static FontStretch UltraExpanded => new FontStretch(9);

        internal static bool TryToString(int value, out string name)
        {
            name = value >= 1 && value <= names.Length ? names[value - 1] : null;
            return name != null;
        }

        /// <summary>Reads a stretch by name (Medium is Normal), case aside.</summary>
        public static bool TryParse(string s, out FontStretch stretch)
        {
            string text = s?.Trim();
            if (string.Equals(text, "Medium", StringComparison.OrdinalIgnoreCase))
                text = "Normal";
            for (int i = 0; i < names.Length; i++)
                if (string.Equals(text, names[i], StringComparison.OrdinalIgnoreCase))
                {
                    stretch = new FontStretch(i + 1);
                    return true;
                }
            stretch = Normal;
            return false;
        }
    }
}
