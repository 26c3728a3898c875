/*
 * Treats a PdfVersion as an integer that packs major times ten plus minor. The helpers split and
 * rebuild that integer, compare versions by subtracting them, and pick the higher of two versions.
 */
namespace RalsaLin.Pdf
{
    internal static class PdfVersionHelper
    {
        public static void ToMajorMinor(this PdfVersion value, out int major, out int minor)
        {
            var valueInt = (int)value;

            // For an underlying value of 17, this gives major 1 and minor 7. The scheme assumes a
            // minor version below 10.
            major = valueInt / 10;
            minor = valueInt % 10;
        }

        public static PdfVersion FromMajorMinor(int major, int minor)
        {
            return (PdfVersion)(major * 10 + minor);
        }

        public static int CompareTo(this PdfVersion @this, PdfVersion other)
        {
            return (int)@this - (int)other;
        }

        public static int CompareTo(this PdfVersion? @this, PdfVersion? other)
        {
            // A null version counts as the enum's zero value, so it compares lower than any
            // positive version.
            return (int)@this.GetValueOrDefault() - (int)other.GetValueOrDefault();
        }

        public static PdfVersion? ToHigher(this PdfVersion? @this, PdfVersion? other)
        {
            // When both versions are equal, this version is returned. A null this loses to any
            // positive other.
            if (@this.CompareTo(other) < 0)
                return other;

            return @this;
        }

        public static PdfVersion ToHigher(this PdfVersion @this, PdfVersion other)
        {
            if (@this.CompareTo(other) < 0)
                return other;

            return @this;
        }
    }
}
