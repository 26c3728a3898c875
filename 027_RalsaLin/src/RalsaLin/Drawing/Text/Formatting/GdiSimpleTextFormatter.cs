using System.Drawing;
using System.Windows.Forms;
using RalsaLin.Drawing.Text.Common;

namespace RalsaLin.Drawing.Text.Formatting {
    using Size = System.Drawing.Size;

    /// <summary>
    /// Measures text with TextRenderer (GDI) in device pixels, then converts the result to points.
    /// </summary>
    internal sealed class GdiSimpleTextFormatter : GdiBaseSimpleTextFormatter {
        private static readonly TextFormatFlags defaultFlags = TextFormatFlags.WordBreak | TextFormatFlags.NoPadding;

        private readonly double devicePixelToPointScaleFactor;

        public static readonly bool CanUseGdi = GetCanUseGdi();

        private static bool GetCanUseGdi() {
            // Requires DPI awareness, because pixels are converted to points from the reported
            // DPI.
            if (WindowsInterop.GetDpiAwareness() <= 0) {
                return false;
            }
            try {
                using (var font = new Font(System.Drawing.FontFamily.GenericSansSerif, 10)) {
                    Size size = TextRenderer.MeasureText("A", font);
                    return size.Width > 0;
                }
            }
            catch {
                return false;
            }
        }

        public GdiSimpleTextFormatter() {
            double dpi = WindowsInterop.GetDpi();
            // At 96 dpi the factor is 0.75, so 100 pixels become 75 points.
            devicePixelToPointScaleFactor = 72d / dpi;
        }

        protected override RalsaLin.Drawing.Size Measure(string value, Font font, double width, out int charactersFitted) {
            Size size;
            if (width == 0) {
                charactersFitted = value.Length;
                size = TextRenderer.MeasureText(value, font, new Size(int.MaxValue, int.MaxValue), defaultFlags);
            } else {
                // Points become whole pixels: 150 points at a factor of 0.75 give 200 pixels.
                Size proposedSize = new Size((int)(width / devicePixelToPointScaleFactor + 0.5), int.MaxValue);

                if (Measure(value, font, proposedSize, out size)) {
                    charactersFitted = value.Length;
                } else {
                    // First guess scales the length by the width ratio: 100 characters measuring
                    // 400 pixels with 200 available give 50, then extended to the end of that
                    // word.
                    charactersFitted = GetLengthEndingWithNextWord(value, (int)(value.Length * ((double)proposedSize.Width / size.Width) + 0.5));
                    if (Measure(value.Substring(0, charactersFitted), font, proposedSize, out size)) {
                        // expand the proposed fragment while it fits
                        int tmp = GetLengthEndingWithNextWord(value, charactersFitted);
                        for (; tmp <= value.Length && tmp > charactersFitted && Measure(value.Substring(0, tmp), font, proposedSize, out Size s); tmp = GetLengthEndingWithNextWord(value, charactersFitted)) {
                            size = s;
                            charactersFitted = tmp;
                        }
                    } else {
                        // shrink the proposed fragment till it fits
                        charactersFitted = GetLengthEndingWithPreviousWord(value, charactersFitted);
                        while (charactersFitted > 0 && !Measure(value.Substring(0, charactersFitted), font, proposedSize, out size)) {
                            charactersFitted = GetLengthEndingWithPreviousWord(value, charactersFitted);
                        }

                        // already shrinked proposed size but still the value didn't fit
                        // so make the next largest fit to the remaining width
                        if (charactersFitted == 0) {
                            charactersFitted++;
                            for (int tmp = charactersFitted; tmp <= value.Length && Measure(value.Substring(0, tmp), font, proposedSize, out Size s); tmp = ++charactersFitted) {
                                size = s;
                            }
                            // step back to the last length that fitted and keep the following spaces on this line
                            charactersFitted--;
                            while (charactersFitted < value.Length && value[charactersFitted] == ' ') {
                                charactersFitted++;
                            }
                        }

                        // if the remaining width is so small that no characters would fit into it
                        // then take a single character filling the remaining width
                        if (charactersFitted == 0) {
                            // Even one character is too wide, so it is given the full remaining
                            // width and the run still moves forward.
                            size = TextRenderer.MeasureText(value.Substring(0, 1), font, new Size(int.MaxValue, int.MaxValue), defaultFlags);
                            size.Width = proposedSize.Width;
                            charactersFitted = 1;
                        }
                    }
                }
            }
            return new RalsaLin.Drawing.Size(size.Width * devicePixelToPointScaleFactor, size.Height * devicePixelToPointScaleFactor);
        }

        /// <summary>
        /// The text fits only when measuring with the limit gives the same size as measuring
        /// without it and stays within the limit; any wrapping changes the size.
        /// </summary>
        private static bool Measure(string value, Font font, Size proposedSize, out Size size) {
            size = TextRenderer.MeasureText(value, font, new Size(int.MaxValue, int.MaxValue), defaultFlags);
            Size sizeProposed = TextRenderer.MeasureText(value, font, proposedSize, defaultFlags);
            return sizeProposed.Width == size.Width && sizeProposed.Height == size.Height && sizeProposed.Width <= proposedSize.Width && !(sizeProposed.Height > proposedSize.Height);
        }

        /// <summary>
        /// Returns the length up to the next word start, past the space run; returns the whole
        /// length when no space follows.
        /// </summary>
        private static int GetLengthEndingWithNextWord(string value, int length) {
            for (int i = length; i < value.Length; i++) {
                if (value[i] == ' ') {
                    // include the space character
                    i++;
                    // bypass the consecutive spaces
                    for (; i < value.Length && value[i] == ' '; i++) ;
                    return i;
                }
            }
            // a space is not found til the end
            return value.Length;
        }

        /// <summary>
        /// Skips trailing spaces and returns the start of the word before them; returns 0 when no
        /// earlier space exists.
        /// </summary>
        private static int GetLengthEndingWithPreviousWord(string value, int length) {
            // get the index of the first character from end which isn't a space
            length--;
            for (; length >= 0 && value[length] == ' '; length--) ;
            // find the index of last character of the previous word and return it
            for (int i = length; i >= 0; i--) {
                if (value[i] == ' ') {
                    return i + 1;
                }
            }
            // a space is not found til the start
            return 0;
        }
    }
}
