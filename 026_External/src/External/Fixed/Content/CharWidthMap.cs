namespace External.Fixed.Content
{
    using System.Runtime.CompilerServices;
    using System.Windows;
    using System.Windows.Media;

    using External.Fixed;
    using External.Fixed.Content;
    using External.Imaging;
    using External.Pdf;
    using External.Pdf.Content;
    using External.Pdf.Fixed;

    using Typeface = System.Windows.Media.Typeface;

    /// <summary>
    /// Represents a character width map for a font.
    /// </summary>
    internal sealed class CharWidthMap
    {
        /// <summary>
        /// The first and last codes bound the character range that the widths array covers.
        /// </summary>
        private readonly char first;
        private readonly char last;
        private readonly double[] widths;
        /// <summary>
        /// The width used for a character that has no width of its own. Null means the font gives
        /// no such width.
        /// </summary>
        private readonly double? missing;

        /// <summary>
        /// Initializes a new instance of the <see cref="CharWidthMap" /> class.
        /// </summary>
        /// <param name="first">The first character.</param>
        /// <param name="last">The last character.</param>
        /// <param name="widths">The character widths.</param>
        /// <param name="missing">The missing width.</param>
        public CharWidthMap(char first, char last, double[] widths, double? missing)
        {
        }

        /// <summary>
        /// Gets the width of the character with the specified code.
        /// </summary>
        /// <param name="ch">The character.</param>
        /// <returns>
        /// The width of the character; or
        /// <b>null</b> if the character has no width.
        /// </returns>
        public double? this[char ch]
        {
            get
            {

                // A null result means the character has no width. Callers need their own fallback
                // for that case.
                return null;
            }
        }
    }
}
