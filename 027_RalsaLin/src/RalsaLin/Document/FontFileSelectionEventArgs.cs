/*
 * Carries a font request to FontSettings.FontSelection handlers. The requested name, italic and
 * bold flags and character are fixed, while Font starts as the font already chosen and a handler
 * may replace it.
 */
namespace RalsaLin.Document
{
    using System;

    public sealed class FontFileSelectionEventArgs : EventArgs
    {
        private FontFile font;

        internal FontFileSelectionEventArgs(string fontName, bool italic, bool bold, int character, FontFile font)
        {
            FontName = fontName;
            Italic = italic;
            Bold = bold;
            Character = character;
            this.font = font;
        }

        public string FontName { get; }

        public bool Italic { get; }

        public bool Bold { get; }

        public int Character { get; }

        public FontFile Font
        {
            get
            {
                return font;
            }
            set
            {
                if (value == null)
                {
                    throw new ArgumentNullException("value");
                }
                // A negative Character skips the glyph check, so any non-null font is accepted.
                // Otherwise the replacement must map that character, or the exception leaves the
                // previous font in place.
                if (Character >= 0 && !value.ContainsCharacter(Character))
                {
                    throw new ArgumentException("The specified font file does not contain outlines for the specified character.", "value");
                }
                font = value;
            }
        }
    }
}
