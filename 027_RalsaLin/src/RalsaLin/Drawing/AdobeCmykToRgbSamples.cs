/*
 * Converts CMYK to RGB by looking up a 9×9×9×9 grid of RGB byte triples read from an embedded
 * resource, then adding a linear correction along each of the four axes. The double overload
 * rounds its inputs to bytes and maps the byte result back to the 0–1 range. StandardColorProfiles
 * loads an embedded ICC profile the first time it is asked for it, and StandardFonts builds the
 * folder URI for bundled fonts.
 */
using System.IO;
using System.Reflection;

namespace RalsaLin.Drawing
{
    internal static class AdobeCmykToRgbSamples
    {
        public static void Convert(double c, double m, double y, double k, out double r, out double g, out double b)
        {
            // Each component is scaled to 0–255 and rounded by adding 0.5 before truncation, so
            // 0.5 becomes 128.
            Convert((byte)((c * 255) + 0.5), (byte)((m * 255) + 0.5), (byte)((y * 255) + 0.5), (byte)((k * 255) + 0.5), out byte rByte, out byte gByte, out byte bByte);
            r = rByte / 255.0;
            g = gByte / 255.0;
            b = bByte / 255.0;
        }

        public static void Convert(byte c, byte m, byte y, byte k, out byte r, out byte g, out byte b)
        {
            int cExtended = c << 8, mExtended = m << 8, yExtended = y << 8, kExtended = k << 8;
            // Shifting by 8 gives 16-bit values (255 becomes 65280). Adding 4096 and shifting by
            // 13 rounds to the nearest grid point, with points 8192 apart, so samples range from 0
            // to 8 (65280 gives 8).
            int cSample = (cExtended + (1 << 12)) >> 13,
                mSample = (mExtended + (1 << 12)) >> 13,
                ySample = (yExtended + (1 << 12)) >> 13,
                kSample = (kExtended + (1 << 12)) >> 13;
            // Four-component grid with k varying fastest; each point holds three bytes, so the
            // flat offset is (c·729 + m·81 + y·9 + k)·3.
            int index = ((((cSample * 9 * 9 * 9) + (mSample * 9 * 9)) + (ySample * 9)) + kSample) * 3;
            int rExtended = samples[index] << 8, gExtended = samples[index + 1] << 8, bExtended = samples[index + 2] << 8;
            // Each axis adds its own correction from the shared grid point, stepping by that
            // axis's stride in bytes.
            Interpolate(cExtended, cSample, index, 9 * 9 * 9 * 3, ref rExtended, ref gExtended, ref bExtended);
            Interpolate(mExtended, mSample, index, 9 * 9 * 3, ref rExtended, ref gExtended, ref bExtended);
            Interpolate(yExtended, ySample, index, 9 * 3, ref rExtended, ref gExtended, ref bExtended);
            Interpolate(kExtended, kSample, index, 3, ref rExtended, ref gExtended, ref bExtended);
            // Totals are still shifted left by 8; negative ones are clamped to 0 before the shift
            // back.
            r = (byte)(rExtended < 0 ? 0 : rExtended >> 8);
            g = (byte)(gExtended < 0 ? 0 : gExtended >> 8);
            b = (byte)(bExtended < 0 ? 0 : bExtended >> 8);
        }

        private static void Interpolate(int extended, int sample, int index, int factor, ref int rExtended, ref int gExtended, ref int bExtended)
        {
            // The floored grid point shows which side of the rounded one the value lies on. If the
            // two are equal, the value is at or above the grid point and the upper neighbour is
            // used, except at 8, where only 7 exists. Example: c = 255 gives extended 65280,
            // sample 8, nextSample 7 and multiplier -256, so r moves by (s[next] − s[index])·8,
            // which is one thirty-second of a full step in shifted units.
            int nextSample = extended >> 13;
            if (nextSample == sample)
                nextSample = sample == 8 ? nextSample - 1 : nextSample + 1;
            int nextIndex = index + ((nextSample - sample) * factor);
            // Dividing by 32 converts a distance measured in 8192 units into sample units shifted
            // by 8 (8192 / 256 = 32).
            int multiplier = (extended - (sample << 13)) * (sample - nextSample);
            rExtended += (((samples[index] - samples[nextIndex]) * multiplier) / 32);
            gExtended += (((samples[index + 1] - samples[nextIndex + 1]) * multiplier) / 32);
            bExtended += (((samples[index + 2] - samples[nextIndex + 2]) * multiplier) / 32);
        }

        /// <summary>
        /// Indexing reaches up to 9⁴·3 − 1 = 19682, so the resource must hold at least 19683 bytes;
        /// it is read once, when the type is first used.
        /// </summary>
        private static readonly byte[] samples = AssemblyExtensions.GetManifestResourceBytes(typeof(AdobeCmykToRgbSamples).Assembly, "StandardColorProfiles.AdobeCmykToRgbSamples.bin");
    }

    internal static class StandardColorProfiles
    {
        /// <summary>
        /// Volatile field with a null check and no lock: concurrent first calls may each read the
        /// resource, and each caller gets an array loaded from it.
        /// </summary>
        private static volatile byte[] cmyk;
        public static byte[] Cmyk
        {
            get
            {
                if (cmyk is null)
                    cmyk = AssemblyExtensions.GetManifestResourceBytes(typeof(StandardColorProfiles).Assembly, "StandardColorProfiles.RSWOP.icm");
                return cmyk;
            }
        }
    }

    internal static class StandardFonts
    {
        public const string Directory = "StandardFonts/";

        /// <summary>
        /// The trailing slash in Directory makes the combined URI a folder, so names resolved
        /// against it land inside StandardFonts rather than replacing its last segment.
        /// </summary>
        public static readonly System.Uri Uri = new System.Uri(new System.Uri(RalsaLin.Drawing.Text.Fonts.IO.PackApplicationFontFileContainer.ApplicationAssemblyLocation), Directory);
    }
}
