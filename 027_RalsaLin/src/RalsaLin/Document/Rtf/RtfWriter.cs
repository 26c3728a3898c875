using System;
using System.Globalization;
using System.IO;
using System.Text;

namespace RalsaLin.Document.Rtf
{
    /// <summary>
    /// Encapsulates a text writer to provide additional utilities for writing RTF content.
    /// </summary>
    internal sealed class RtfWriter
    {
        private readonly TextWriter textWriter;

        /// <summary>
        /// Initializes a new instance of <see cref="RtfWriter"/>.
        /// </summary>
        /// <param name="textWriter">The TextWriter to wrap.</param>
        public RtfWriter(TextWriter textWriter)
        {
            this.textWriter = textWriter;
        }

        /// <summary>Starts a new block.</summary>
        public void StartBlock()
        {
            textWriter.Write("{");
            lastWasControl = false;
        }

        /// <summary>Ends the current block.</summary>
        public void EndBlock()
        {
            textWriter.Write("}");
            lastWasControl = false;
        }

        /// <summary>Writes text to the current block.</summary>
        /// <param name="text">The text to write.</param>
        /// <param name="forceAscii">Specifies that all Unicode characters must be escaped.</param>
        public void WriteText(string text, bool forceAscii = false)
        {
            // lastWasControl is set only by the control-word writers and cleared by anything that
            // ends a control word.
            if (lastWasControl)
            {
                // This space is necessary in order to avoid text
                // inflated by a control symbol to be added to the
                // control symbol itself, for instance "par" + "text"
                // = "partext".
                textBuilder.Append(" ");
            }

            // ASCII characters collect in textBuilder; it must be flushed before each Unicode
            // escape so output order matches the input.
            for (int i = 0, size = text.Length; i < size; i++)
            {
                char ch = text[i];
                if (ch <= (char)0x007F)
                    WriteAsciiCharacter(ch);
                else if (forceAscii)
                    textBuilder.Append("?");
                else
                {
                    if (textBuilder.Length > 0)
                    {
                        textWriter.Write(textBuilder.ToString());
                        textBuilder.Length = 0;
                    }

                    WriteUnicodeCharacter(ch);
                }
            }

            // The flag is cleared here when plain text was written last; a Unicode escape clears
            // it itself, since its replacement character already ends the control word.
            if (textBuilder.Length > 0)
            {
                textWriter.Write(textBuilder.ToString());
                textBuilder.Length = 0;
                lastWasControl = false;
            }
        }

        /// <summary>Writes presentation Text to the current block.</summary>
        /// <param name="text">The text to write.</param>
        public void WritePlainText(string text)
        {
            textWriter.Write(text);
        }

        /// <summary>
        /// Backslash and braces are RTF syntax characters and must be escaped to be read as literal
        /// text.
        /// </summary>
        private void WriteAsciiCharacter(char ch)
        {
            switch (ch)
            {
                case '\\':
                    textBuilder.Append("\\\\");
                    break;
                case '{':
                    textBuilder.Append("\\{");
                    break;
                case '}':
                    textBuilder.Append("\\}");
                    break;
                case '\u00AD':
                    textBuilder.Append("\\-");
                    break;
                default:
                    textBuilder.Append(ch);
                    break;
            }
        }

        private void WriteUnicodeCharacter(char ch)
        {
            WriteControl("u", ch > 32767 ? (short)(ch - 65536) : (short)ch);
            textWriter.Write("?");
            lastWasControl = false;
        }

        /// <summary>Creates a non-spacing explicit reference to a preceding or subsequent control.</summary>
        /// <param name="hex">The control.</param>
        public void WriteHex(int hex)
        {
            // Only one byte fits in the two hex digits of \'hh; negative values are not rejected
            // here.
            if (hex > 255) throw new InvalidOperationException("Invalid control symbol hexadecimal value.");
            // Invariant culture keeps the hex digits the same under any current culture, for
            // example 233 gives \'e9.
            textWriter.Write(@"\'" + hex.ToString("x2", CultureInfo.InvariantCulture));
            lastWasControl = false;
        }

        /// <summary>Creates a blank controlless space.</summary>
        public void WriteBlank()
        {
            // A written space does not clear lastWasControl, so a following WriteText still adds
            // its own delimiter.
            textWriter.Write(" ");
        }

        /// <summary>Creates a new parameter separator in control words.</summary>
        public void WriteSeparator()
        {
            textWriter.Write(";");
            lastWasControl = false;
        }

        /// <summary>Writes a new line in the underlying text stream.</summary>
        public void WriteLine()
        {
            textWriter.WriteLine();
        }

        /// <summary>Writes a control word and space-delimits it, if necessary.</summary>
        /// <param name="ctrl">The control.</param>
        public void WriteControl(string ctrl)
        {
            WriteControl(ctrl, "");
        }

        /// <summary>Writes a control word and space-delimits it, if necessary.</summary>
        /// <param name="ctrl">The control.</param>
        /// <param name="value">The value parameter in a control word.</param>
        public void WriteControl(string ctrl, int value)
        {
            WriteControl(ctrl, value.ToString(CultureInfo.InvariantCulture));
        }

        /// <summary>Writes a control word with a string parameter and space-delimits it, if necessary.</summary>
        /// <param name="ctrl">The control.</param>
        /// <param name="value">The value parameter in a control word.</param>
        public void WriteControl(string ctrl, string value)
        {
            // No delimiter is written here; it comes from the space WriteText adds before
            // following text.
            textWriter.Write(@"\" + ctrl + value);
            lastWasControl = true;
        }

        /// <summary>Writes a control word with a star prefix and space-delimits it, if necessary.</summary>
        /// <param name="ctrl">The control.</param>
        public void WriteControlWithStar(string ctrl)
        {
            WriteControlWithStar(ctrl, "");
        }

        /// <summary>Writes a control word with a star prefix and space-delimits it, if necessary.</summary>
        /// <param name="ctrl">The control.</param>
        /// <param name="value">The value parameter in a control word.</param>
        public void WriteControlWithStar(string ctrl, int value)
        {
            WriteControlWithStar(ctrl, value.ToString(CultureInfo.InvariantCulture));
        }

        /// <summary>Writes a control word with a star prefix and space-delimits it, if necessary.</summary>
        /// <param name="ctrl">The control.</param>
        /// <param name="value">The value parameter in a control word.</param>
        public void WriteControlWithStar(string ctrl, string value)
        {
            // The \* prefix tells readers to skip the whole group if they do not know the control
            // word.
            textWriter.Write(@"\*\" + ctrl + value);
            lastWasControl = true;
        }

        /// <summary>Checks whether the specified text has Unicode characters.</summary>
        /// <param name="text">The text.</param>
        public static bool HasUnicodeCharacters(string text)
        {
            // Checks UTF-16 code units, so any char above 127, surrogates included, counts as
            // Unicode.
            for (int i = 0, size = text.Length; i < size; i++)
                if (text[i] > 127) return true;
            return false;
        }

        private readonly StringBuilder textBuilder = new StringBuilder();
        private bool lastWasControl;
    }
}
