namespace External.Fixed.Content
{
    using System.Collections;
    using System.Collections.Generic;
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
    /// Represents a PDF font encoding.
    /// </summary>
    internal sealed class FontEncoding
    {
        /// <summary>
        /// The glyph list is built once, when the type is first used. Every encoding then shares it
        /// for mapping glyph names to characters.
        /// </summary>
        private static readonly IDictionary<string, string> glyphList = ParseGlyphList();
        /// <summary>
        /// Each character code maps to a glyph name. Decode looks names up in the shared glyph
        /// list.
        /// </summary>
        private readonly IDictionary<char, string> map;

        /// <summary>
        /// Initializes a new instance of the <see cref="FontEncoding" /> class.
        /// </summary>
        /// <param name="map">The encoding map.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private FontEncoding(IDictionary<char, string> map)
        {
        }

        /// <summary>
        /// Parses the glyph list using PDF Reference 1.7, Appendix D.
        /// </summary>
        /// <returns>
        /// The dictionary with glyph lists.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static IDictionary<string, string> ParseGlyphList()
        {
            // An exception thrown here would surface as a type initializer failure, which makes
            // FontEncoding unusable for the rest of the process.
            return default(IDictionary<string, string>);
        }

        /// <summary>
        /// Reads the specified encoding dictionary.
        /// </summary>
        /// <param name="encodingDict">The encoding dictionary.</param>
        /// <returns>
        /// The font encoding map.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static FontEncoding Read(Dictionary encodingDict)
        {
            // Instances can only be created through this method, because the constructor is
            // private.
            return default(FontEncoding);
        }

        /// <summary>
        /// Decodes the specified value.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <returns>
        /// The decoded string.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string Decode(string value)
        {
            // Characters are mapped through this encoding's map and the glyph list.
            return default(string);
        }
    }
}
