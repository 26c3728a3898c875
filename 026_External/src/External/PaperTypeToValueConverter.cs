/*
 * Maps numeric paper-type codes to page sizes held in twips and converts them to inches or points,
 * with optional landscape swapping. It also finds the nearest code for a given size. Each public
 * lookup reads the static table and throws PlatformNotSupportedException for a code it lacks. The
 * private Convert helpers then pick width or height by orientation and multiply by a unit factor.
 */
using System;

namespace External
{
    internal static class PaperTypeToValueConverter
    {
        /// <summary>
        /// Portrait dimensions in twips, 1440 per inch. Landscape output comes from swapping the
        /// two at conversion time rather than from separate entries.
        /// </summary>
        private struct Size
        {
            private readonly int width, height;

            public Size(int width, int height)
            {
                this.width = width;
                this.height = height;
            }

            public int Width
            {
                get { return this.width; }
            }

            public int Height
            {
                get { return this.height; }
            }
        }

        private static readonly System.Collections.Generic.IDictionary<int, Size> paperTypes =
            new System.Collections.Generic.Dictionary<int, Size>()
            {
                { /* DMPAPER_LETTER */ 1, new Size(12240, 15840) },
                { /* PAPER_LEGAL */ 5, new Size(12240, 20160) },
                { /* PAPER_EXECUTIVE */ 7, new Size(10440, 15120) },
                { /* PAPER_A3 */ 8, new Size(16839, 23814) },
                { /* PAPER_A4 */ 9, new Size(11907, 16839) },
                { /* PAPER_A5 */ 11, new Size(8391, 11907) },
                { /* PAPER_B4 */ 12, new Size(14572, 20639) },
                { /* PAPER_11X17 */ 17, new Size(15840, 24480) },
                { /* PAPER_ENV_DL */ 27, new Size(6237, 12474) },
                { /* PAPER_ENV_C5 */ 28, new Size(9185, 12984) },
                { /* PAPER_ENV_B5 */ 34, new Size(9974, 14169) },
                { /* PAPER_A2 */ 66, new Size(23811, 33676) },
                { /* PAPER_A6 */ 70, new Size(5954, 8392) },
            };

        public static bool IsCustom(int paperType)
        {
            return false;
        }

        /// <summary>
        /// Letter (code 1) gives 12240 / 1440 = 8.5 inches in portrait, or 15840 / 1440 = 11 inches
        /// when isLandscape swaps in the height.
        /// </summary>
        public static double ConvertToWidthInInches(int paperType, bool isLandscape)
        {
            Size size;
            if (!paperTypes.TryGetValue(paperType, out size))
            {
                throw new PlatformNotSupportedException(Strings.PaperTypeToValueConverter_UnsupportedPaperTypeFormat(paperType));
            }

            return ConvertWidth(size, isLandscape, TwipsToInchFactor);
        }

        public static double ConvertToHeightInInches(int paperType, bool isLandscape)
        {
            Size size;
            if (!paperTypes.TryGetValue(paperType, out size))
            {
                throw new PlatformNotSupportedException(Strings.PaperTypeToValueConverter_UnsupportedPaperTypeFormat(paperType));
            }

            return ConvertHeight(size, isLandscape, TwipsToInchFactor);
        }

        /// <summary>
        /// Points use 72 / 1440 = 0.05 per twip, so Letter in portrait yields 612 by 792 points.
        /// </summary>
        public static void ConvertToPoints(int paperType, bool isLandscape, out double width, out double height)
        {
            Size size;
            if (!paperTypes.TryGetValue(paperType, out size))
            {
                throw new PlatformNotSupportedException(Strings.PaperTypeToValueConverter_UnsupportedPaperTypeFormat(paperType));
            }

            Convert(size, isLandscape, TwipsToPointFactor, out width, out height);
        }

        /// <summary>
        /// Compares width and height directly against the table, so both must be in twips. The
        /// result is the code with the smallest Euclidean distance, and error returns that
        /// distance, also in twips.
        /// </summary>
        public static int ConvertToPaperType(double width, double height, out double error)
        {
            int bestPaperType = 0;
            double bestError = double.MaxValue;
            foreach (var paperType in paperTypes)
            {
                // For 11900 by 16840 against A4 (11907, 16839), the distance is sqrt(49 + 1),
                // about 7.07.
                double curError = Math.Sqrt(
                    Math.Pow(paperType.Value.Width - width, 2) +
                    Math.Pow(paperType.Value.Height - height, 2));
                // Strict comparison keeps the first of equally close entries in dictionary
                // enumeration order. If width or height is NaN, no comparison succeeds, so the
                // method returns 0 with error double.MaxValue.
                if (bestError > curError)
                {
                    bestError = curError;
                    bestPaperType = paperType.Key;
                }
            }

            error = bestError;
            return bestPaperType;
        }

        private static void Convert(Size size, bool isLandscape, double factor, out double width, out double height)
        {
            width = ConvertWidth(size, isLandscape, factor);
            height = ConvertHeight(size, isLandscape, factor);
        }

        private static double ConvertWidth(Size size, bool isLandscape, double factor)
        {
            return ((isLandscape ? size.Height : size.Width)) * factor;
        }

        private static double ConvertHeight(Size size, bool isLandscape, double factor)
        {
            return ((isLandscape ? size.Width : size.Height)) * factor;
        }

        private const double TwipsPerInch = 1440;
        private const double TwipsToInchFactor = 1 / TwipsPerInch;
        private const double PointsPerInch = 72;
        private const double TwipsToPointFactor = PointsPerInch / TwipsPerInch;
    }
}
