/*
 * Decodes JPEG 2000 (JPX) stream data for reading only. Open wraps the base stream, made seekable,
 * in a read-only stream driven by Decoder. Decoder passes the whole input to the static Decode,
 * writes the pixel bytes it returns, and gives the rented array back to the shared pool. Decode
 * scales and rounds each integer sample to one byte.
 */
using System;
using System.Buffers;
using System.IO;
using External.Jpeg2000;
using External.Jpeg2000.Util;
using RalsaLin.IO;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Filters
{
	internal sealed class PdfJPXDecodeFilter : PdfFilter
	{
		private sealed class Decoder : IDecoder
		{

			public Decoder()
			{
			}

			public void Decode(Stream inputStream, Stream outputStream)
			{
				// Starts empty so the finally block can tell whether an array was rented; if
				// Decode throws, Array stays null and nothing is returned to the pool.
				ArraySegment<byte> decodedImage = new ArraySegment<byte>();
				var arrayPool = ArrayPool<byte>.Shared;
				try
				{
					decodedImage = PdfJPXDecodeFilter.Decode(inputStream, arrayPool);
					// A rented array may be longer than needed, so only Count bytes from Offset
					// are written.
					outputStream.Write(decodedImage.Array, decodedImage.Offset, decodedImage.Count);
				}
				finally
				{
					if (decodedImage.Array != null)
						arrayPool.Return(decodedImage.Array);
				}
			}
		}

		public override PdfFilterType FilterType => PdfFilterType.JPXDecode;

		internal PdfJPXDecodeFilter(PdfFilterCollection parent, int index)
			: base(parent, index)
		{ }

		internal override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream)
		{
			switch (mode)
			{
				case PdfStreamDataMode.Read:
					return new ReadOnlyStream(baseStream.AsSeekable(),
						new Decoder());
				case PdfStreamDataMode.Write:
					throw CreateOpenNotSupportedException(mode);
				default:
					return null;
			}
		}

		internal override bool CanOpen(PdfStreamDataMode mode)
		{
			// only the read mode is supported
			return mode == PdfStreamDataMode.Read;
		}

		/// <summary>Decode an JPX Encoded image.</summary>
		/// <exception cref="Exception"/>
		internal static ArraySegment<byte> Decode(Stream stream, ArrayPool<byte> arrayPool)
		{
			// Decoding
			PortableImage image = J2kImage.FromStream(stream, null);

			var numberOfComponents = image.NumberOfComponents;
			int[] data = image.Data;
			var byteScaling = image.ByteScaling;
			// Rejects negative sizes, missing data or scaling, and sample buffers shorter than
			// components × width × height. The product is computed as long so that large
			// dimensions are compared without int wrap-around.
			if (numberOfComponents < 0 || image.Width < 0 || image.Height < 0 || data == null || byteScaling == null ||
				byteScaling.Length < numberOfComponents ||
				(long)numberOfComponents * image.Width * image.Height > data.Length)
				throw new InvalidDataException("The image dimensions do not match the decoded image data.");
			// With zero components this is Min(width × height, 0), which is 0 for the non-negative
			// sizes checked above, so length is 0 and no loop runs.
			var pixelCount = numberOfComponents == 0 ? (int)Math.Min((long)image.Width * image.Height, 0L) : image.Width * image.Height;
			var length = numberOfComponents * pixelCount;
			// Without a pool the array is exactly length bytes; a rented one may be longer, and
			// the returned segment limits it to length. For example, a 2×2 image with 3 components
			// gives pixelCount 4 and length 12.
			byte[] result = arrayPool == null ? new byte[length] : arrayPool.Rent(length);
			switch (numberOfComponents)
			{
				case 1:
					double scaling = byteScaling[0];
					for (int i = 0; i < pixelCount; i++)
						result[i] = (byte)(scaling * data[i] + 0.5);
					break;
				// Samples are interleaved per pixel, and each output pixel takes its components in
				// reverse order: result[0] comes from data[2] scaled by byteScaling[2]. Adding 0.5
				// before the cast rounds to the nearest value.
				case 3:
					double redScaling = byteScaling[2];
					double greenScaling = byteScaling[1];
					double blueScaling = byteScaling[0];
					for (int i = 0, j = 0; i < pixelCount; i++)
					{
						result[j] = (byte)(redScaling * data[j + 2] + 0.5);
						result[j + 1] = (byte)(greenScaling * data[j + 1] + 0.5);
						result[j + 2] = (byte)(blueScaling * data[j] + 0.5);
						j += 3;
					}
					break;
				case 4:
					double redScaling4 = byteScaling[3];
					double greenScaling4 = byteScaling[2];
					double blueScaling4 = byteScaling[1];
					double alphaScaling4 = byteScaling[0];
					for (int i = 0, j = 0; i < pixelCount; i++)
					{
						result[j] = (byte)(redScaling4 * data[j + 3] + 0.5);
						result[j + 1] = (byte)(greenScaling4 * data[j + 2] + 0.5);
						result[j + 2] = (byte)(blueScaling4 * data[j + 1] + 0.5);
						result[j + 3] = (byte)(alphaScaling4 * data[j] + 0.5);
						j += 4;
					}
					break;
				default:
					for (int i = 0, j = 0; i < pixelCount; i++)
					{
						for (int c = 0; c < numberOfComponents; c++)
						{
							result[j] = (byte)(byteScaling[c] * data[j] + 0.5);
							j++;
						}
					}
					break;
			}

			return new ArraySegment<byte>(result, 0, length);
		}
	}
}
