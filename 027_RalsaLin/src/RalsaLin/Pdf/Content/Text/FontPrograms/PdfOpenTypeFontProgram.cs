/*
 * Wraps an OpenType font program stream and parses it into a TrueTypeOpenFont the first time Font
 * is read, then caches the result. Parsing rewinds the stream, takes its bytes, and passes them to
 * the font deserializer through a private in-memory FontFile.
 */
namespace RalsaLin.Pdf.Content.Text.FontPrograms
{
    using System;
    using System.Diagnostics;
    using System.IO;
    using RalsaLin.IO;
    using Drawing.Text;
    using Drawing.Text.Fonts;
    using Drawing.Text.Fonts.IO;
    using Drawing.Text.Fonts.TrueTypeOpen;

    internal sealed class PdfOpenTypeFontProgram : PdfFontProgram
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private TrueTypeOpenFont font;

        internal PdfOpenTypeFontProgram(Stream data)
            : base(data)
        {
        }

        public TrueTypeOpenFont Font
        {
            get
            {
                if (this.font == null)
                {
                    this.Data.Position = 0;
                    // The cast throws if the deserializer returns another font kind. The field
                    // then stays null, so the next read of Font tries again.
                    this.font = (TrueTypeOpenFont)FontSerializerProvider.Deserialize(new FontFile(this.Data.ToArray()));
                }

                return this.font;
            }
        }

        /// <summary>
        /// In-memory font file: each Open returns a new stream over the same byte array. Uri and
        /// LastWriteTimeUtc throw NotSupportedException because no file lies behind the bytes.
        /// </summary>
        private sealed class FontFile : Drawing.Text.Fonts.IO.FontFile
        {
            private readonly byte[] data;

            public FontFile(byte[] data)
            {
                this.data = data;
            }

            internal override string Extension
            {
                get { return ".ttf"; }
            }

            internal override Stream Open()
            {
                return new MemoryStream(this.data);
            }

            internal override Uri Uri
            {
                get { throw new NotSupportedException(); }
            }

            internal override DateTime LastWriteTimeUtc
            {
                get { throw new NotSupportedException(); }
            }
        }
    }
}
