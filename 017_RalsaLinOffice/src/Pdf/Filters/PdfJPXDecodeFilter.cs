/*
 * Decodes JPEG 2000 data for reading only: Open wraps a seekable view of the base stream in a
 * ReadOnlyStream with a Decoder, and Write mode throws. The Decoder calls the static Decode with
 * the shared ArrayPool, writes the resulting bytes and returns the rented array in a finally
 * block. Decode turns each integer sample into a byte through its component's scale factor with
 * rounding, storing the components of each pixel in reversed order when there are three or four of
 * them.
 */
namespace RalsaLin.Office.Pdf.Filters
{
    #region Imports directives

    using RalsaLin.Office.IO;
    using RalsaLin.Office.Pdf.Objects;
    using System;
    using System.Buffers;
    using System.IO;

    #endregion // Imports directives.

    /* ISO 32000-1:2008, section 7.4.9 */

    /// <see cref="PdfStreamDataMode.Read"/>-only
    internal sealed class PdfJPXDecodeFilter : PdfFilter
    {
        #region PdfFilter implementation

        public override PdfFilterType FilterType => PdfFilterType.JPXDecode;

        internal PdfJPXDecodeFilter(PdfFilterCollection parent, int index) : base(parent, index) { }

        #endregion // PdfFilter implementation

        #region Methods

        internal override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream)
        {
            switch (mode)
            {
                // The decoder is given baseStream.AsSeekable() rather than the raw base stream.
                case PdfStreamDataMode.Read: return new ReadOnlyStream(baseStream.AsSeekable(), new Decoder());
                case PdfStreamDataMode.Write: throw CreateOpenNotSupportedException(mode);
                default: return null;
            }
        }

        internal override bool CanOpen(PdfStreamDataMode mode) => mode == PdfStreamDataMode.Read;

        /// <summary>
        /// Decodes the whole image at once; count is components × width × height, e.g. a 10×10
        /// three-component image needs 300 bytes, and a pooled array may be longer, so the returned
        /// segment is bounded to count.
        /// </summary>
        internal static ArraySegment<byte> Decode(Stream stream, ArrayPool<byte> arrayPool)
        {
            External.Jpeg2000.Util.PortableImage portableImage = External.Jpeg2000.J2kImage.FromStream(stream);
            int numberOfComponents = portableImage.NumberOfComponents;
            int mapLength = portableImage.Width * portableImage.Height;
            int count = numberOfComponents * mapLength;
            int[] data = portableImage.Data;
            double[] byteScaling = portableImage.ByteScaling;
            byte[] map = arrayPool != null ? arrayPool.Rent(count) : new byte[count];
            switch (numberOfComponents)
            {
                case 1:
                    double scale = byteScaling[0];
                    // Rounds by adding 0.5 before truncation, e.g. with scale 255/4095 a sample of
                    // 2048 gives 127.53 + 0.5, stored as 128.
                    for (int i = 0; i < mapLength; i++) map[i] = (byte)((scale * data[i]) + 0.5);
                    break;

                // Components are written in reverse, e.g. samples (a, b, c) at j become scaled (c,
                // b, a), each using its own component's scale.
                case 3:
                    double scaleB = byteScaling[2];
                    double scaleG = byteScaling[1];
                    double scaleR = byteScaling[0];
                    for (int i = 0, j = 0; i < mapLength; i++, j += 3)
                    {
                        map[j] = (byte)((scaleB * data[j + 2]) + 0.5);
                        map[j + 1] = (byte)((scaleG * data[j + 1]) + 0.5);
                        map[j + 2] = (byte)((scaleR * data[j]) + 0.5);
                    }
                    break;

                // Same reversal for four components: the sample at j + 3 goes first and the sample
                // at j goes last.
                case 4:
                    double scaleY = byteScaling[3];
                    double scaleM = byteScaling[2];
                    double scaleC = byteScaling[1];
                    double scaleK = byteScaling[0];
                    for (int i = 0, j = 0; i < mapLength; i++, j += 4)
                    {
                        map[j] = (byte)((scaleY * data[j + 3]) + 0.5);
                        map[j + 1] = (byte)((scaleM * data[j + 2]) + 0.5);
                        map[j + 2] = (byte)((scaleC * data[j + 1]) + 0.5);
                        map[j + 3] = (byte)((scaleK * data[j]) + 0.5);
                    }
                    break;

                // Any other component count keeps the original interleaved order, scaling each
                // sample by its component's factor.
                default:
                    for (int i = 0, j = 0; i < mapLength; i++)
                    {
                        for (int component = 0; component < numberOfComponents; component++)
                        {
                            map[j] = (byte)((byteScaling[component] * data[j]) + 0.5);
                            j++;
                        }
                    }
                    break;
            }
            return new ArraySegment<byte>(map, 0, count);
        }

        #endregion // Methods

        #region NestedType: Decoder

        private sealed class Decoder : IDecoder
        {
            public void Decode(Stream inputStream, Stream outputStream)
            {
                // Starts as default so that, if Decode throws before assigning, Array is null and
                // nothing is returned to the pool.
                ArraySegment<byte> bytes = default;
                ArrayPool<byte> arrayPool = ArrayPool<byte>.Shared;
                try
                {
                    bytes = PdfJPXDecodeFilter.Decode(inputStream, arrayPool);
                    outputStream.Write(bytes.Array, bytes.Offset, bytes.Count);
                } finally
                {
                    if (bytes.Array != null)
                    {
                        arrayPool.Return(bytes.Array);
                    }
                }
            }
        }

        #endregion // NestedType: Decoder
    }
}
