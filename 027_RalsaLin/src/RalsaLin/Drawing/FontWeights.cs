// The named weights of FontWeight (OpenType values).
using System;

namespace RalsaLin.Drawing
{
    internal static class FontWeights
    {
        private static readonly (string Name, int Value)[] names =
        {
            ("Thin", 100), ("ExtraLight", 200), ("UltraLight", 200), ("Light", 300), ("Normal", 400), ("Regular", 400),
            ("Medium", 500), ("DemiBold", 600), ("SemiBold", 600), ("Bold", 700), ("ExtraBold", 800), ("UltraBold", 800),
            ("Black", 900), ("Heavy", 900), ("ExtraBlack", 950), ("UltraBlack", 950),
        };

        public static FontWeight Thin => new FontWeight(100);
        public static FontWeight ExtraLight => new FontWeight(200);
        public static FontWeight Light => new FontWeight(300);
        public static FontWeight Normal => new FontWeight(400);
        public static FontWeight Regular => new FontWeight(400);
        public static FontWeight Medium => new FontWeight(500);
        public static FontWeight DemiBold => new FontWeight(600);
        public static FontWeight SemiBold => new FontWeight(600);
        public static FontWeight Bold => new FontWeight(700);
        public static FontWeight ExtraBold => new FontWeight(800);
        public static FontWeight UltraBold => new FontWeight(800);
        public static FontWeight Black => new FontWeight(900);
        public static FontWeight Heavy => new FontWeight(900);
        public static FontWeight ExtraBlack => new FontWeight(950);

        internal static bool TryToString(int value, out string name)
        {
            foreach (var entry in names)
                if (entry.Value == value)
                {
                    name = entry.Name;
                    return true;
                }
            name = null;
            return false;
        }

        /// <summary>Reads a weight by name (case aside) or as its number.</summary>
        public static bool TryParse(string s, out FontWeight weight)
        {
            string text = s?.Trim() ?? string.Empty;
            foreach (var entry in names)
                if (string.Equals(entry.Name, text, StringComparison.OrdinalIgnoreCase))
                {
                    weight = new FontWeight(entry.Value);
                    return true;
                }
            if (int.TryParse(text, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, out int value) && value > 0 && value < 1000)
            {
                weight = new FontWeight(value);
                return true;
            }
            weight = Normal;
            return false;
        }
    }
}
