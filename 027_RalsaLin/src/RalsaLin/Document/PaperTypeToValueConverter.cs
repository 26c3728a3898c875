/*
 * Maps standard paper types to sizes stored in twips, with width smaller than height. Convert
 * returns a type's size in points, swapped for Landscape. ConvertBack finds the standard type
 * closest to given point dimensions and reports how far off it is, in points.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Document
{
    internal static class PaperTypeToValueConverter
    {
        private sealed class Size
        {
            public int Width { get; private set; }
            public int Height { get; private set; }

            public Size(int width, int height)
            {
                this.Width = width;
                this.Height = height;
            }
        }

        /// <summary>
        /// Every size here is in twips and in portrait order; Convert and ConvertBack convert to
        /// and from points.
        /// </summary>
        private static readonly IDictionary<PaperType, Size> paperTypes = new Dictionary<PaperType, Size>()
        {
            { PaperType.Paper11x17, new Size(15840, 24480) },
            { PaperType.A3, new Size(16839, 23814) },
            { PaperType.A4, new Size(11907, 16839) },
            { PaperType.A5, new Size(8391, 11907) },
            { PaperType.A6, new Size(5954, 8392) },
            { PaperType.B4, new Size(14572, 20639) },
            { PaperType.B5, new Size(9974, 14169) },
            { PaperType.EnvelopeC5, new Size(9185, 12984) },
            { PaperType.EnvelopeDL, new Size(6237, 12474) },
            { PaperType.Executive, new Size(10440, 15120) },
            { PaperType.Legal, new Size(12240, 20160) },
            { PaperType.Letter, new Size(12240, 15840) }
        };

        /// <summary>
        /// The width and height are swapped when needed so that width does not exceed height,
        /// matching the portrait table.
        /// </summary>
        public static PaperType ConvertBack(double width, double height, out double error)
        {
            if (width > height)
            {
                Util.Swap(ref width, ref height);
            }

            double twipsWidth = LengthUnitConverter.Convert(width, LengthUnit.Point, LengthUnit.Twip);
            double twipsHeight = LengthUnitConverter.Convert(height, LengthUnit.Point, LengthUnit.Twip);

            // Because error starts at MaxValue, the first entry with finite deviations always wins
            // at first. Custom survives only when a deviation is NaN.
            error = double.MaxValue;
            PaperType paperType = PaperType.Custom;

            foreach (var pair in paperTypes)
            {
                var size = pair.Value;

                double widthError = Math.Abs(size.Width - twipsWidth);
                double heightError = Math.Abs(size.Height - twipsHeight);

                // A type wins when both deviations are at most the best so far, which amounts to
                // choosing the smallest larger-side deviation. Ties go to the later entry. For
                // example, 12000 by 16800 twips gives A4 (deviations 93 and 39, error 93) over
                // Letter (240 and 960).
                if (widthError <= error && heightError <= error)
                {
                    error = Math.Max(widthError, heightError);
                    paperType = pair.Key;
                }
            }

            // The error is converted back to points for the caller.
            error = LengthUnitConverter.Convert(error, LengthUnit.Twip, LengthUnit.Point);
            return paperType;
        }

        public static void Convert(PaperType paperType, Orientation orientation, out double width, out double height)
        {
            // Custom has no size and throws. Any type missing from the table throws
            // KeyNotFoundException at the indexer.
            if (paperType == PaperType.Custom)
            {
                throw new ArgumentException(string.Empty, nameof(paperType));
            }

            var size = paperTypes[paperType];

            width = LengthUnitConverter.Convert(size.Width, LengthUnit.Twip, LengthUnit.Point);
            height = LengthUnitConverter.Convert(size.Height, LengthUnit.Twip, LengthUnit.Point);
            if (orientation == Orientation.Landscape)
            {
                Util.Swap(ref width, ref height);
            }
        }
    }
}
