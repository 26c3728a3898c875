/*
 * Decides whether a thin path on a PDF page underlines nearby text. TryAdd collects text runs that
 * fit horizontally inside the path, whose expected underline position matches the path's top and
 * whose expected thickness matches its height; the path counts as an underline once some collected
 * run meets its left end and some run meets its right end. Position checks allow 20% of the run's
 * text height.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Pdf;
using RalsaLin.Pdf.Content;

namespace RalsaLin.Document.Pdf
{
    internal class PotentialUnderline
    {
        public PdfPathContent Path { get; }
        public PdfRectangle Bounds { get; }

        public PotentialUnderline(PdfPathContent path, PdfRectangle bounds)
        {
            Path = path;
            Bounds = bounds;
        }

        /// <summary>
        /// The two ends may be met by different runs, so a line under several words is complete
        /// once the first and last words are added.
        /// </summary>
        private bool IsComplete => _texts.Any(text => Math.Abs(text.TextBounds.Left - Bounds.Left) < Tolerance(text)) &&
                                   _texts.Any(text => Math.Abs(text.TextBounds.Right - Bounds.Right) < Tolerance(text));

        public bool IsActualUnderline => _texts.Count > 0 && IsComplete;

        public void TryAdd(PdfPageTextReader.Text text)
        {
            var delta = Tolerance(text);
            if (text.TextBounds.Left < Bounds.Left - delta || text.TextBounds.Right > Bounds.Right + delta)
            {
                return;
            }
            // Example: a run 10 high with bottom 100 gives underlineTop 99, so Bounds.Top must lie
            // between 97 and 101.
            var underlineTop = text.TextBounds.Bottom - text.TextBounds.Height * 0.1;
            if (underlineTop > Bounds.Top + delta || underlineTop < Bounds.Top - delta)
            {
                return;
            }
            // Expected thickness is a tenth of the text height, allowed to differ by 8% of it: for
            // height 10 the path height must be between 0.2 and 1.8.
            var delta2 = text.TextBounds.Height * 0.1;
            if (Math.Abs(Bounds.Height - delta2) > text.TextBounds.Height * 0.08)
            {
                return;
            }
            _texts.Add(text);
        }

        /// <summary>
        /// Only runs accepted by TryAdd count, and only after both ends of the path are met.
        /// </summary>
        public bool BelongsToUnderline(PdfPageTextReader.Text text)
        {
            return IsComplete && _texts.Contains(text);
        }

        private readonly ICollection<PdfPageTextReader.Text> _texts = new List<PdfPageTextReader.Text>();

        private static double Tolerance(PdfPageTextReader.Text text)
        {
            return text.TextBounds.Height * 0.2;
        }
    }
}
