using System;
using System.Diagnostics;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents the <see cref="FontSettings.FontSelection"/> event data.
    /// </summary>
    public sealed class FontFileSelectionEventArgs : EventArgs
    {
        /// <summary>
        /// The constructor may store null here, since only the public setter enforces a non-null
        /// font.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FontFile font;

        /// <summary>
        /// Gets the font name.
        /// </summary>
        /// <value>The font name.</value>
        public string FontName { get; private set; }
        /// <summary>
        /// Gets a value indicating whether the font is italic.
        /// </summary>
        /// <value><c>true</c> if font italic; otherwise, <c>false</c>.</value>
        public bool Italic { get; private set; }
        /// <summary>
        /// Gets a value indicating whether the font is bold.
        /// </summary>
        /// <value><c>true</c> if font bold; otherwise, <c>false</c>.</value>
        public bool Bold { get; private set; }
        /// <summary>
        /// Gets the character which must be contained by the font. Returns -1 if the specified
        /// font must contain no specific character.
        /// </summary>
        /// <value>The character which glyph must have the font to be selected.</value>
        public int Character { get; private set; }

        internal FontFileSelectionEventArgs(string fontName, bool italic, bool bold, int character, FontFile font)
        {
            this.FontName = fontName;
            this.Italic = italic;
            this.Bold = bold;
            this.Character = character;
            // Stored directly without the setter's checks, so the library's initial pick is not
            // validated against Character.
            this.font = font;
        }

        /// <summary>
        /// Gets or sets the font file representing the font contained by the collection returned by the <see cref="FontSettings.Fonts"/> property.
        /// </summary>
        /// <value>The selected font.</value>
        public FontFile Font
        {
            get { return font; }
            set
            {
                if (value == null)
                    throw new ArgumentNullException("value");
                // A negative Character (-1 by convention) means no glyph requirement, so the
                // coverage check is skipped. Otherwise the handler cannot pick a font lacking that
                // glyph, e.g. Character 0x4E2D rejects a Latin-only file.
                if (Character >= 0 && !value.ContainsCharacter(Character))
                    throw new ArgumentException("The specified font file does not contain outlines for the specified character.", "value");
                font = value;
            }
        }
    }
}
