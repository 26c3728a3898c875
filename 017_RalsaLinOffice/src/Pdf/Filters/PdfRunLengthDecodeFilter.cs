/*
 * Encodes and decodes run-length data in both directions. The Encoder buffers up to 128 input
 * bytes in a window and flushes it either as a literal run or as a repeat run whenever the run
 * type would change, then ends the output with the single end-of-data byte 128. The Decoder
 * collects each run into its own window, sized from the run's length byte, expands it once
 * complete, and stops at a 128 found where a run would begin. Length bytes 0–127 mean that many
 * plus one literal bytes, and 129–255 mean 257 minus the value repeats of the next byte.
 */
namespace RalsaLin.Office.Pdf.Filters
{
    #region Imports directives

    using System.IO;

    using RalsaLin.Office.Pdf.Objects;

    #endregion // Imports directives.

    /* ISO 32000-1:2008, section 7.4.5 */
    internal sealed class PdfRunLengthDecodeFilter : PdfFilter
    {
        #region PdfFilter implementation

        public override PdfFilterType FilterType => PdfFilterType.RunLengthDecode;

        internal PdfRunLengthDecodeFilter(PdfFilterCollection parent, int index) : base(parent, index) { }

        #endregion // PdfFilter implementation

        #region Methods

        internal override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream)
        {
            switch (mode)
            {
                case PdfStreamDataMode.Read: return new ReadOnlyStream(baseStream, new Decoder());
                case PdfStreamDataMode.Write: return new WriteOnlyStream(baseStream, new Encoder());
                default: return null;
            }
        }

        internal override bool CanOpen(PdfStreamDataMode mode) => true;

        #endregion // Methods

        #region NestedType: Encoder

        /* ISO 32000-1:2008, section 7.4.5 */
        private sealed class Encoder : IEncoder
        {
            // Max run count is 128; any range of bytes can be written to output, as well as repeated byte.
            private const int inputWindowSize = 128;
            /// <summary>
            /// Holds the pending run; a repeat-state window only ever holds one byte value, because
            /// a differing byte always forces a flush first.
            /// </summary>
            private readonly byte[] inputWindow = new byte[inputWindowSize];
            private int inputWindowCount;

            #region IEncoder implementation

            /* Although PDF specification doesn't recommend or restrict encoding procedure, a brief
             * survey suggests that, of the two types of run-length sequences, one is preferred. This
             * encoder uses the same procedure. However, this does not guarantee the best case efficiency
             * in all situations. */
            public void Encode(Stream inputStream, Stream outputStream)
            {
                // Window checks begin once it holds two bytes. It is flushed when full, when a
                // repeat is broken, or when a literal window sees a repeat start; e.g. A B B B
                // flushes A B as a literal of two, then encodes B B as a repeat, giving 01 41 42
                // FF 42 80.
                inputWindowCount = 0;
                int value;
                while ((value = inputStream.ReadByte()) != -1)
                {
                    byte inputByte = (byte)value;
                    if (inputWindowCount > 1)
                    {
                        byte prevByte = inputWindow[inputWindowCount - 1];
                        if (inputWindowCount == inputWindowSize ||
                            (IsInputWindowInCopyState() && prevByte != inputByte) ||
                            (!IsInputWindowInCopyState() && prevByte == inputByte))
                        {
                            EncodeInputWindow(outputStream);
                            inputWindowCount = 0;
                        }
                    }
                    inputWindow[inputWindowCount++] = inputByte;
                }
                // Flushes the final partial window so trailing bytes are not lost before EOD is
                // appended.
                if (inputWindowCount > 0)
                {
                    EncodeInputWindow(outputStream);
                    inputWindowCount = 0;
                }

                outputStream.Write(Decoder.EOD, 0, Decoder.EOD.Length);
            }

            #endregion // IEncoder implementation

            #region Methods

            /// <summary>
            /// Repeat windows of 2 to 128 bytes produce length bytes 255 down to 129, and literal
            /// windows of 1 to 127 produce 0 to 126, so 128 is never emitted as a length and always
            /// stays EOD.
            /// </summary>
            private void EncodeInputWindow(Stream outputStream)
            {
                if (IsInputWindowInCopyState())
                {
                    // Prefers this but either way.
                    outputStream.WriteByte((byte)(257 - inputWindowCount));
                    outputStream.WriteByte(inputWindow[inputWindowCount - 1]);
                } else {
                    outputStream.WriteByte((byte)(inputWindowCount - 1));
                    outputStream.Write(inputWindow, 0, inputWindowCount);
                }
            }

            /// <summary>
            /// Looks only at the last two bytes, which is enough because a repeat window holds a
            /// single value.
            /// </summary>
            private bool IsInputWindowInCopyState()
            {
                if (inputWindowCount < 2) return false;
                return inputWindow[inputWindowCount - 1] == inputWindow[inputWindowCount - 2];
            }

            #endregion // Methods
        }
        #endregion // NestedType: Encoder

        #region NestedType: Decoder

        /* ISO 32000-1:2008, section 7.4.5 */
        private sealed class Decoder : IDecoder
        {
            /// <summary>
            /// The end-of-data marker, also appended by the Encoder.
            /// </summary>
            internal static readonly byte[] EOD = new byte[] { (byte)128 };

            // Max run count is 128. Add 1 for length byte.
            private const int inputWindowSize = 0x81;
            /// <summary>
            /// Sized for the largest run record: one length byte plus 128 literal bytes.
            /// </summary>
            private readonly byte[] inputWindow = new byte[inputWindowSize];
            private int inputWindowCount;

            #region IDecoder implementation

            /// <summary>
            /// Each byte is buffered until its run is complete, e.g. 02 41 42 43 expands to ABC and
            /// FF 41 to AA; a run cut short by the end of input writes nothing.
            /// </summary>
            public void Decode(Stream inputStream, Stream outputStream)
            {
                inputWindowCount = 0;
                int eodIndex = 0, value;
                while ((value = inputStream.ReadByte()) != -1)
                {
                    byte inputByte = (byte)value;
                    if (eodIndex == EOD.Length) break;
                    // A 128 counts as EOD only at a run boundary; the same value inside a literal
                    // run is ordinary data.
                    if (inputByte == EOD[eodIndex] && inputWindowCount == 0)
                    {
                        eodIndex++;
                        return;
                    }
                    inputWindow[inputWindowCount++] = inputByte;
                    if (inputWindowCount == GetInputWindowSize())
                    {
                        DecodeInputWindow(outputStream);
                        inputWindowCount = 0;
                    }
                }
            }

            #endregion // IDecoder implementation

            #region Methods

            /// <summary>
            /// Gives the record length for the current run: an empty window uses the maximum until
            /// the length byte arrives, a literal length L needs L + 2 bytes, and a repeat always
            /// needs 2.
            /// </summary>
            private int GetInputWindowSize()
            {
                if (inputWindowCount == 0) return inputWindowSize;
                byte length = inputWindow[0];
                if (length < 128) return length + 1 + 1;
                if (length > 128) return 2;
                return inputWindowSize;
            }

            /// <summary>
            /// Length 128 writes nothing here; Decode already stops at that byte when it starts a
            /// run.
            /// </summary>
            private void DecodeInputWindow(Stream outputStream)
            {
                byte length = inputWindow[0];
                int outputLength = 0;
                if (length < 128)
                {
                    outputLength = length + 1;
                    outputStream.Write(inputWindow, 1, outputLength);
                } else if (length > 128)
                {
                    outputLength = 257 - length;
                    byte repeatedByte = inputWindow[1];
                    for (int i = 0; i < outputLength; i++, repeatedByte = inputWindow[1])
                        outputStream.WriteByte(repeatedByte);
                }
            }

            #endregion // Methods
        }

        #endregion // NestedType: Decoder
    }
}
