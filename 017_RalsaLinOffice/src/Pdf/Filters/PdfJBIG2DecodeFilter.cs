using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using RalsaLin.Office.External.Jbig2;
using RalsaLin.Office.IO;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Filters
{
    /// <summary>
    /// Decode-only filter; opening it for writing throws.
    /// </summary>
    internal sealed class PdfJBIG2DecodeFilter : PdfFilter
    {
        /// <summary>
        /// Optional stream entry holding segments shared by several JBIG2 images.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo JBIG2GlobalsEntryInfo = new PdfDictionaryEntryInfo("JBIG2Globals", PdfValueTypes.Stream, PdfVersion.PDF_1_4, PdfVersion.PDF_1_0, PdfValueOptions.Optional, default(PdfValueOptions?));

        /// <summary>
        /// Indicates the filter type of the filter instance.
        /// </summary>
        public override PdfFilterType FilterType
        {
            get
            {
                return PdfFilterType.JBIG2Decode;
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfJBIG2DecodeFilter"/> class with the specified parent.
        /// </summary>
        /// <param name="parent">The parent object for the newly created filter instance.</param>
        /// <param name="index">The zero-based index of the newly created filter instance.</param>
        internal PdfJBIG2DecodeFilter(PdfFilterCollection parent, int index)
            : base(parent, index)
        {
        }

        /// <summary>
        /// Gets or sets a stream whose decoded data contains JBIG2 global data.
        /// </summary>
        [SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "stream", Justification = "Conform to PDF DOM instead of .NET Framework types.")]
        public PdfStream JBIG2Globals
        {
            get
            {
                return DecodeParms.GetValue<PdfStream>(JBIG2GlobalsEntryInfo);
            }
            set
            {
                // Setting null removes the entry; the images then decode with no global segments.
                var decodeParms = GetEditableDecodeParms();
                decodeParms[JBIG2GlobalsEntryInfo] = value;
            }
        }

        /// <summary>
        /// Creates a <see cref="Stream"/> instance based on the specified filter mode and parent <see cref="PdfObject"/>.
        /// </summary>
        /// <param name="mode">A value from the <see cref="PdfStreamDataMode"/> enumeration specifying the mode under which the filter operates.</param>
        /// <param name="baseStream">The <see cref="Stream"/> on which filter is being opened.</param>
        /// <param name="parentStream">The <see cref="PdfObject"/> that is the parent of the filter.</param>
        /// <returns>The <see cref="Stream"/> instance.</returns>
        internal override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream)
        {
            switch (mode)
            {
                case PdfStreamDataMode.Read:
                    // Decoding is delegated to the wrapped stream through the Decoder below; the
                    // globals are read at this point, so later changes do not affect a stream that
                    // is already open.
                    return new ReadOnlyStream(baseStream, new Decoder(JBIG2Globals));
                case PdfStreamDataMode.Write:
                    throw CreateOpenNotSupportedException(mode);
                default:
                    return null;
            }
        }
        /// <summary>
        /// Determines if the filter can open a <see cref="Stream"/> for the specified filter mode and parent <see cref="PdfObject"/>.
        /// </summary>
        /// <param name="mode">A value from the <see cref="PdfStreamDataMode"/> enumeration specifying the mode under which the stream is being opened.</param>
        /// <returns>A value indicating whether the filter can open a <see cref="Stream"/>.</returns>
        internal override bool CanOpen(PdfStreamDataMode mode)
        {
            // Agrees with Open, which throws for Write.
            return mode == PdfStreamDataMode.Read;
        }

        private sealed class Decoder : IDecoder
        {
            private readonly PdfStream jbig2Globals;

            public Decoder(PdfStream jbig2Globals)
            {
                this.jbig2Globals = jbig2Globals;
            }

            public void Decode(Stream inputStream, Stream outputStream)
            {
                // A new decoder is made on each call, so global data cannot carry over from one
                // image to the next.
                var decoder = new JBIG2StreamDecoder();

                byte[] buffer;
                if (jbig2Globals != null)
                {
                    // The globals are decoded through their own filters before use and must be
                    // given to the decoder before the image data.
                    using (var globalsStream = jbig2Globals.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                        decoder.setGlobalData(globalsStream.ToArray());
                }
                // Both the input and the result are held whole in memory.
                buffer = decoder.decodeJBIG2(inputStream.ToArray());
                outputStream.Write(buffer, 0, buffer.Length);
            }
        }
    }
}
