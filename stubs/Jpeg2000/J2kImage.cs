// Stand-in for the JPEG 2000 decoder that 027's PdfJPXDecodeFilter calls (External.Jpeg2000, absent from the
// sources): only the members called, the decoding handed on to the OpenJpeg decoder served with
// PdfPig.Filters.Jpx.OpenJpeg.
using System;
using System.IO;
using External.Jpeg2000.Util;
using OpenJpeg;

namespace External.Jpeg2000
{
    public static class J2kImage
    {
        /// <summary>Decodes a JPEG 2000 codestream or JP2 file; the parameters are not used.</summary>
        public static PortableImage FromStream(Stream stream, object parameters)
        {
            byte[] bytes;
            using (var copy = new MemoryStream())
            {
                stream.CopyTo(copy);
                bytes = copy.ToArray();
            }
            // A JP2 file starts with its signature box; anything else is read as a bare codestream.
            bool jp2 = bytes.Length > 4 && bytes[0] == 0 && bytes[1] == 0 && bytes[2] == 0 && bytes[3] == 0x0C;
            var codec = new CompressionInfo(true, jp2 ? CodecFormat.Jpeg2P : CodecFormat.Jpeg2K);
            using (var input = new MemoryStream(bytes))
            {
                CIO cio = codec.OpenCIO(input, true);
                JPXImage image = null;
                if (!codec.SetupDecoder(cio, new DecompressionParameters()) || !codec.ReadHeader(out image) || !codec.Decode(image) || !codec.EndDecompress())
                    throw new InvalidDataException("The JPEG 2000 image cannot be decoded.");
                return new PortableImage(image);
            }
        }
    }
}

namespace External.Jpeg2000.Util
{
    /// <summary>
    /// A decoded image: its samples interleaved pixel by pixel, the components of a pixel in reverse order (the
    /// byte order of a Windows bitmap, as the JPX filter reads them), each with the factor that scales it to a byte.
    /// </summary>
    public sealed class PortableImage
    {
        internal PortableImage(JPXImage image)
        {
            var components = image.Components;
            NumberOfComponents = components.Length;
            Width = image.Width;
            Height = image.Height;
            Data = new int[NumberOfComponents * Width * Height];
            ByteScaling = new double[NumberOfComponents];
            for (int c = 0; c < NumberOfComponents; c++)
            {
                var component = components[c];
                int slot = NumberOfComponents - 1 - c;
                ByteScaling[slot] = 255.0 / ((1 << component.Prec) - 1);
                int offset = component.Signed ? 1 << (component.Prec - 1) : 0;
                // A subsampled component gives each pixel the sample of the cell it lies in.
                int dx = (int)Math.Max(1, component.DX), dy = (int)Math.Max(1, component.DY);
                for (int y = 0; y < Height; y++)
                    for (int x = 0; x < Width; x++)
                    {
                        int sx = Math.Min(x / dx, component.Width - 1), sy = Math.Min(y / dy, component.Height - 1);
                        Data[(y * Width + x) * NumberOfComponents + slot] = component.Data[sy * component.Width + sx] + offset;
                    }
            }
        }

        public int NumberOfComponents { get; }

        public int Width { get; }

        public int Height { get; }

        public int[] Data { get; }

        public double[] ByteScaling { get; }
    }
}
