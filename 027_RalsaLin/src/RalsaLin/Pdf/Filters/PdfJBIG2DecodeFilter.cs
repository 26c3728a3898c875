/*
 * Implements the JBIG2 stream filter, which can only read. Open wraps the encoded base stream in a
 * ReadOnlyStream driven by a private Decoder, and that Decoder holds the optional JBIG2Globals
 * stream taken from DecodeParms. Writing is refused twice over: CanOpen returns false for it and
 * Open throws. The Decoder loads the whole encoded input and any globals into byte arrays, runs
 * the external JBIG2 decoder once, and writes the decoded bytes to the output stream.
 */
using System.Diagnostics;
using System.IO;
using RalsaLin.IO;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Filters
{
    internal sealed class PdfJBIG2DecodeFilter :
        PdfFilter
    {
        public override PdfFilterType FilterType
        {
            get
            {
                return PdfFilterType.JBIG2Decode;
            }
        }


        internal PdfJBIG2DecodeFilter(PdfFilterCollection parent, int index) :
            base(parent, index)
        { }


        /// <summary>
        /// This optional stream is read from and written to the JBIG2Globals entry of DecodeParms.
        /// </summary>
        public PdfStream JBIG2Globals
        {
            get
            {
                return PdfValueExtensions.GetValue<PdfStream>(this.DecodeParms, PdfJBIG2DecodeFilter.JBIG2GlobalsEntryInfo);
            }
            set
            {
                this.GetEditableDecodeParms()[PdfJBIG2DecodeFilter.JBIG2GlobalsEntryInfo] = value;
            }
        }


        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo JBIG2GlobalsEntryInfo = new PdfDictionaryEntryInfo("JBIG2Globals", PdfValueTypes.Stream, 40, PdfVersion.PDF_1_0, PdfValueOptions.Optional);


        internal override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream)
        {
            switch (mode)
            {
                case PdfStreamDataMode.Read:
                    // The globals stream is captured at the moment of opening, so assigning
                    // JBIG2Globals afterwards does not affect a stream that is already open.
                    return new ReadOnlyStream(baseStream, new Decoder(this.JBIG2Globals));
                case PdfStreamDataMode.Write:
                    throw CreateOpenNotSupportedException(mode);
                default:
                    return null;
            }
        }
        internal override bool CanOpen(PdfStreamDataMode mode)
        {
            return mode == PdfStreamDataMode.Read;
        }


        private sealed class Decoder :
            IDecoder
        {
            private readonly PdfStream jbig2Globals;


            public Decoder(PdfStream jbig2Globals)
            {
                this.jbig2Globals = jbig2Globals;
            }
            public void Decode(Stream inputStream, Stream outputStream)
            {
                var decoder = new External.Jbig2.JBIG2StreamDecoder();
                if (this.jbig2Globals != null)
                {
                    // The globals are decoded through their own filters before use, and the reader
                    // is disposed as soon as its bytes have been copied out.
                    using (var jbig2Stream = this.jbig2Globals.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                    {
                        decoder.setGlobalData(jbig2Stream.ToArray());
                    }
                }

                // The whole input is decoded in one pass in memory, so memory use grows with both
                // the encoded and the decoded size.
                var buffer = decoder.decodeJBIG2(inputStream.ToArray());

                outputStream.Write(buffer, 0, buffer.Length);
            }
        }
    }
}
