/*
 * Holds embedded TrueType/OpenType font bytes and parses them into a TrueTypeOpenFont the first
 * time Font is read, keeping the result for later reads. The nested FontFile feeds a copy of the
 * bytes to FontSerializerProvider, which reads them through Open.
 */
namespace RalsaLin.Office.Pdf.Content.Text.FontPrograms;

using Drawing.Text.Fonts.TrueTypeOpen;
using Drawing.Text.Fonts.IO;
using IO;

internal sealed class PdfOpenTypeFontProgram : PdfFontProgram
{   [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private TrueTypeOpenFont? font;

    internal PdfOpenTypeFontProgram(Stream data)
        : base(data)
    {
    }

    public TrueTypeOpenFont Font
    {
        get
        {
            if (this.font is null)
            {
                // The shared data stream is rewound before its bytes are copied for the parser.
                this.Data.Position = 0;
                // The cast throws if the serializer returns a font of another type.
                this.font = (TrueTypeOpenFont)FontSerializerProvider.Deserialize(
                    new FontFile(this.Data.ToArray()));
            }

            return this.font;
        }
    }

    private sealed class FontFile : Drawing.Text.Fonts.IO.FontFile
    {
        private readonly byte[] data;

        public FontFile(byte[] data)
        {
            this.data = data;
        }

        internal override string Extension
            => ".ttf";

        /// <summary>
        /// Every call returns a new stream over the same array, so each reader starts at offset
        /// zero.
        /// </summary>
        internal override Stream Open()
            => new MemoryStream(this.data);

        /// <summary>
        /// In-memory bytes have no location or write time, so both of these members throw.
        /// </summary>
        internal override Uri Uri
            => throw new NotSupportedException();

        internal override DateTime LastWriteTimeUtc
            => throw new NotSupportedException();
    }
}
