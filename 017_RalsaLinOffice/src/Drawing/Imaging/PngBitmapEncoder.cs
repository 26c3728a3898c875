/*
 * Writes a PNG image as a byte signature followed by chunks in a fixed order: IHDR, optional pHYs,
 * iCCP or sRGB, text chunks, PLTE, tRNS, IDAT and IEND. Each chunk body is built in one shared
 * memory buffer inside a using block on a PngChunkWriter. When that writer is disposed it writes
 * the length to the output stream, passes the type and body through a CRC-computing stream,
 * appends the CRC and clears the buffer for the next chunk. Frames arriving from the base encoder
 * are first matched to a PNG pixel format and converter by the static map, then passed to Write
 * through WriteFrameNative.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

using RalsaLin.Office.Compression;
using RalsaLin.Office.Drawing.Imaging.Png;
using RalsaLin.Office.IO;

namespace RalsaLin.Office.Drawing.Imaging
{
	/// <summary>
	/// Encodes <see cref="BitmapFrame"/> in PNG format.
	/// </summary>
	internal sealed class PngBitmapEncoder : BitmapEncoder<PngPixelFormat>
	{
		#region Fields

		/// <summary>
		/// Maps each bitmap pixel format to the PNG colour type and bit depth it is stored as,
		/// optionally with a converter run over the pixel bytes first. 16-bit formats get
		/// endianness swaps because PNG samples are big-endian. BGRA formats get a red/blue swap,
		/// and premultiplied formats are un-premultiplied first. CMYK is converted to RGB and cut
		/// to 24 bits. Only the Unknown encoding-format key is filled.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly Dictionary<BitmapEncodingFormat, BitmapPixelFormatMap<BitmapPixelFormat, PngPixelFormat>> toNativePixelFormatMap = new Dictionary<BitmapEncodingFormat, BitmapPixelFormatMap<BitmapPixelFormat, PngPixelFormat>>
		{
			{ BitmapEncodingFormat.Unknown, new BitmapPixelFormatMap<BitmapPixelFormat, PngPixelFormat> {
				{ BitmapPixelFormat.BlackWhite,	new PngPixelFormat(PngColorType.Greyscale, bitDepth: 1) },
				{ BitmapPixelFormat.Gray2,		new PngPixelFormat(PngColorType.Greyscale, bitDepth: 2) },
				{ BitmapPixelFormat.Gray4,		new PngPixelFormat(PngColorType.Greyscale, bitDepth: 4) },
				{ BitmapPixelFormat.Gray8,		new PngPixelFormat(PngColorType.Greyscale, bitDepth: 8) },
				{ BitmapPixelFormat.Gray16,		new PngPixelFormat(PngColorType.Greyscale, bitDepth: 16), (BitmapPixelFormatConverter.EndiannessSwap16) },
				{ BitmapPixelFormat.Indexed1,	new PngPixelFormat(PngColorType.Indexed, bitDepth: 1) },
				{ BitmapPixelFormat.Indexed2,	new PngPixelFormat(PngColorType.Indexed, bitDepth: 2) },
				{ BitmapPixelFormat.Indexed4,	new PngPixelFormat(PngColorType.Indexed, bitDepth: 4) },
				{ BitmapPixelFormat.Indexed8,	new PngPixelFormat(PngColorType.Indexed, bitDepth: 8) },
				{ BitmapPixelFormat.Rgb24,		new PngPixelFormat(PngColorType.RGB, bitDepth: 8) },
				{ BitmapPixelFormat.Bgra32,		new PngPixelFormat(PngColorType.RGBWithAlpha, bitDepth: 8), BitmapPixelFormatConverter.Rb32Swap },
				{ BitmapPixelFormat.Pbgra32,	new PngPixelFormat(PngColorType.RGBWithAlpha, bitDepth: 8), BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Pbgra32ToBgra32, BitmapPixelFormatConverter.Rb32Swap) },
				{ BitmapPixelFormat.Rgb48,		new PngPixelFormat(PngColorType.RGB, bitDepth: 16), (BitmapPixelFormatConverter.EndiannessSwap48) },
				{ BitmapPixelFormat.Rgba64,		new PngPixelFormat(PngColorType.RGBWithAlpha, bitDepth: 16), (BitmapPixelFormatConverter.EndiannessSwap64) },
				{ BitmapPixelFormat.Prgba64,	new PngPixelFormat(PngColorType.RGBWithAlpha, bitDepth: 16), (BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Prgba64ToRgba64, BitmapPixelFormatConverter.EndiannessSwap64)) },
				{ BitmapPixelFormat.Cmyk32,		new PngPixelFormat(PngColorType.RGB, bitDepth: 8), BitmapPixelFormatConverter.Compose(BitmapPixelFormatConverter.Cmyk32ToRgb32, BitmapPixelFormatConverter.Rgb32ToRgb24) }
			} }
		};

		/// <summary>
		/// Holds the body of the chunk being written. There is one per encoder, so chunks must be
		/// written one after another and never nested.
		/// </summary>
		private MemoryStream chunkDataStream;
		/// <summary>
		/// Wraps the output stream with leaveOpen so disposing it leaves the caller's stream open;
		/// the chunk type and data go through it so the CRC covers them, while the length is
		/// written straight to the raw stream.
		/// </summary>
		private Crc32CalculatorStream chunkCrc32Stream;
		/// <summary>
		/// Null means no filter was chosen; Write then picks one per pixel format.
		/// </summary>
		private PngFilterType? filterType;

		#endregion

		#region Constructors

		public PngBitmapEncoder(Stream stream) : base(stream, BitmapEncodingFormat.Png)
		{
			this.chunkDataStream = new MemoryStream();
			this.chunkCrc32Stream = new Crc32CalculatorStream(stream, leaveOpen: true);
			this.PreferNativePixelFormatConversion = false;
		}

		#endregion

		#region Properties
#nullable disable
		/// <summary>
		/// When unset, the getter reports Paeth, but Write uses SelectFilterType, so for bit depths
		/// below 8 the filter actually used is None.
		/// </summary>
		public PngFilterType FilterType
		{
			get => this.filterType ?? PngFilterType.Paeth;
			set => this.filterType = value;
		}
#nullable restore
		protected override IDictionary<BitmapEncodingFormat, BitmapPixelFormatMap<BitmapPixelFormat, PngPixelFormat>> ToNativePixelFormatMap => toNativePixelFormatMap;

		#endregion

		#region Methods

		protected override int GetBitsPerPixel(PngPixelFormat pixelFormat) => pixelFormat.BitsPerPixel;

		/// <summary>
		/// Writes one complete PNG. The palette is used only for palettized formats. maskColor
		/// takes precedence over palette alpha for tRNS. A non-null prepared stream replaces pixels
		/// entirely as the IDAT body.
		/// </summary>
		public void Write(int width, int height, PngPixelFormat pixelFormat, double dpiX, double dpiY, byte[]? colorProfile, bool isColorProfileZlibCompressed, ColorRenderingIntent? renderingIntent, Color[]? palette, int[]? maskColor, ArraySegment<byte> pixels, Stream? pngFilteredAndZlibCompressedPixels, IEnumerable<KeyValuePair<string, string?>>? metadata)
		{
			Stream stream = this.Stream;
			// The standard 8-byte PNG signature; it must precede every chunk.
			stream.WriteByteString("\x89PNG\r\n\x1A\n");
			MemoryStream chunkDataStream = this.chunkDataStream;

			// IHDR
			using (var chunk = this.WriteChunk(PngChunkType.IHDR))
			{
				// Width and height are big-endian; they are followed by bit depth and colour type,
				// then zero bytes for compression method, filter method and interlace (none).
				chunkDataStream.WriteInt32BE(width);
				chunkDataStream.WriteInt32BE(height);
				chunkDataStream.WriteByte((byte)pixelFormat.BitDepth);
				chunkDataStream.WriteByte((byte)pixelFormat.ColorType);
				chunkDataStream.WriteByte(0);
				chunkDataStream.WriteByte(0);
				chunkDataStream.WriteByte(0);
			}

			// pHYs
			if (!double.IsNaN(dpiX) && !double.IsNaN(dpiY))
			{
				using (var chunk = this.WriteChunk(PngChunkType.pHYs))
				{
					// Converts dots per inch to pixels per metre (dpi / 0.0254), rounding by
					// adding 0.5 before truncation: 96 dpi gives 3779.53 + 0.5, truncated to 3780.
					// The unit byte 1 means metre.
					chunkDataStream.WriteInt32BE((int)(dpiX * 10000 / 254 + 0.5));
					chunkDataStream.WriteInt32BE((int)(dpiY * 10000 / 254 + 0.5));
					chunkDataStream.WriteByte(1);
				}
			}

			// iCCP
			if (colorProfile != null)
			{
				using (var chunk = this.WriteChunk(PngChunkType.iCCP))
				{
					// Keyword, its null terminator, then compression method 0, followed by the
					// zlib-compressed profile.
					chunkDataStream.WriteByteString("Color profile"); // Keyword
					chunkDataStream.WriteByte(0); // Null character
					chunkDataStream.WriteByte(0);
					// A profile already in zlib form is copied unchanged; otherwise it is
					// compressed here.
					if (isColorProfileZlibCompressed)
					{
						chunkDataStream.WriteByteArray(colorProfile);
					}
					else
					{
						using (var deflateStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), chunkDataStream, leaveOpen: true))
						{
							deflateStream.WriteByteArray(colorProfile);
						}
					}
				}
			}
			else if (renderingIntent != null)
			{
				// sRGB is written only when no colour profile was given, so iCCP and sRGB never
				// appear together.
				using (var chunk = this.WriteChunk(PngChunkType.sRGB))
					chunkDataStream.WriteByte((byte)renderingIntent);
			}

			// tEXt, zTXt and iTXt
			if (metadata != null)
			{
				foreach (KeyValuePair<string, string?> keyValuePair in metadata)
				{
					string? key = keyValuePair.Key?.Trim();
					if (!string.IsNullOrEmpty(key))
					{
						// PNG keywords are limited to 79 characters, so longer keys are cut.
						if (key!.Length > 79)
							key = key.Substring(0, 79);
						string value = keyValuePair.Value ?? string.Empty;
						// Values whose characters all fit in one byte go to tEXt when at most 256
						// characters long, or zTXt otherwise; any other value goes to iTXt as
						// UTF-8.
						if (value.All(c => c <= 255))
						{
							if (value.Length <= 256)
							{
								// Character encoding of value is ISO/IEC 8859-1.
								using (var chunk = this.WriteChunk(PngChunkType.tEXt))
								{
									chunkDataStream.WriteByteString(key);
									chunkDataStream.WriteByte(0);
									chunkDataStream.WriteByteString(value);
									// The continue still disposes the chunk writer, so the chunk
									// is emitted, and it skips the zTXt and iTXt blocks below.
									continue;
								}
							}
							// Character encoding of uncompressed value is ISO/IEC 8859-1.
							using (var chunk = this.WriteChunk(PngChunkType.zTXt))
							{
								chunkDataStream.WriteByteString(key);
								chunkDataStream.WriteByte(0);
								chunkDataStream.WriteByte(0);
								using (var deflateStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), chunkDataStream, leaveOpen: true))
								{
									deflateStream.WriteByteString(value);
									continue;
								}
							}
						}
						using (var chunk = this.WriteChunk(PngChunkType.iTXt))
						{
							chunkDataStream.WriteByteString(key);
							chunkDataStream.WriteByte(0);
							byte[] valueBuffer = System.Text.Encoding.UTF8.GetBytes(value);
							// The compression flag is set when the UTF-8 bytes exceed 256. It is
							// followed by compression method 0 and the empty, null-terminated
							// language tag and translated keyword.
							bool isCompressed = valueBuffer.Length > 256;
							if (isCompressed)
								chunkDataStream.WriteByte(1);
							else
								chunkDataStream.WriteByte(0);
							chunkDataStream.WriteByte(0);
							chunkDataStream.WriteByte(0);
							chunkDataStream.WriteByte(0);
							if (isCompressed)
							{
								using (var deflateStream = new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), chunkDataStream, leaveOpen: true))
								{
									deflateStream.WriteByteArray(valueBuffer);
									continue;
								}
							}
							chunkDataStream.WriteByteArray(valueBuffer);
						}
					}
				}
			}

			// PLTE
			byte[] trns = null!;
			if (pixelFormat.IsPalettized && palette != null)
			{
				using (var chunk = this.WriteChunk(PngChunkType.PLTE))
				{
					var alphaList = new List<byte>();
					byte[] plte = new byte[palette.Length * 3];
					for (int i = 0, j = 0; i < palette.Length; i++, j += 3)
					{
						Color color = palette[i];
						// Entries whose ARGB cannot be obtained stay zero in PLTE and add no alpha
						// value.
						if (color.TryGetArgb(out byte a, out byte r, out byte g, out byte b))
						{
							alphaList.Add(a);
							plte[j] = r;
							plte[j + 1] = g;
							plte[j + 2] = b;
						}
					}
					chunkDataStream.WriteByteArray(plte);

					// tRNS
					int trnsLength = 0;
					// Trailing opaque alpha values are dropped because tRNS may be shorter than
					// the palette. Alphas [255, 0, 255, 255] give trnsLength 2 and tRNS [255, 0];
					// if all alphas are 255, no tRNS is written.
					for (int i = alphaList.Count - 1; i >= 0; i--)
					{
						if (alphaList[i] != 255)
						{
							trnsLength = i + 1;
							break;
						}
					}
					if (trnsLength > 0)
					{
						if (trnsLength < alphaList.Count)
							alphaList.RemoveRange(trnsLength, alphaList.Count - trnsLength);
						trns = alphaList.ToArray();
					}
				}
			}
			if (maskColor != null || trns != null)
			{
				// tRNS must follow PLTE and precede IDAT. Mask colour samples are written as
				// 16-bit big-endian values.
				using (var chunk = this.WriteChunk(PngChunkType.tRNS))
				{
					if (maskColor != null)
					{
						for (int i = 0; i < maskColor.Length; i++)
							chunkDataStream.WriteUInt16BE((ushort)maskColor[i]);
					}
					else
					{
						chunkDataStream.WriteByteArray(trns!);
					}
				}
			}

			// IDAT
			using (var chunk = this.WriteChunk(PngChunkType.IDAT))
			{
				if (pngFilteredAndZlibCompressedPixels != null)
				{
					// Write the prepared PNG filtered and zlib-compressed pixel data to the chunk directly.
					pngFilteredAndZlibCompressedPixels.CopyTo(chunkDataStream);
				}
				else
				{
					PngFilterType actualFilterType = this.filterType ?? SelectFilterType(pixelFormat);
					// Rows are filtered, then zlib-compressed into the chunk buffer. The inner
					// using disposes first, so the compressed data is complete before the IDAT
					// writer emits the chunk.
					using (var deflateStream = new PngFilterWriteOnlyStream(actualFilterType, pixelFormat.Colors, pixelFormat.BitDepth, width, new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), chunkDataStream, leaveOpen: true), false))
						deflateStream.Write(pixels.Array!, pixels.Offset, pixels.Count);
				}
			}

			// IEND
			using (this.WriteChunk(PngChunkType.IEND))
			{
			}
		}

		protected override void WriteFrameNative(BitmapFrame bitmapFrame, ArraySegment<byte> buffer, PngPixelFormat sourcePixelFormat, PngPixelFormat destinationPixelFormat)
		{
			// The pixel segment is trimmed to stride times height of the destination format. No
			// mask colour or rendering intent is passed, the profile is treated as uncompressed,
			// and metadata keys and values are turned into strings.
			this.Write(bitmapFrame.Width, bitmapFrame.Height, destinationPixelFormat, bitmapFrame.DpiX, bitmapFrame.DpiY, bitmapFrame.ColorProfile, false, null, bitmapFrame.Palette, null!, new ArraySegment<byte>(buffer.Array!, buffer.Offset, BitmapPixelFormatExtensions.GetStride(destinationPixelFormat.BitsPerPixel, bitmapFrame.Width) * bitmapFrame.Height), null, bitmapFrame.Metadata?.Select(entry => new KeyValuePair<string, string>(entry.Key?.ToString()!, entry.Value?.ToString()!)));
		}

		/// <summary>
		/// Bit depths below 8 use no filtering; all others use Paeth.
		/// </summary>
		private static PngFilterType SelectFilterType(PngPixelFormat pixelFormat) => pixelFormat.BitDepth < 8 ? PngFilterType.None : PngFilterType.Paeth;

		public override void Dispose()
		{
			// The null check lets repeated Dispose calls release the streams only once.
			if (this.chunkDataStream != null)
			{
				this.chunkDataStream.Dispose();
				this.chunkCrc32Stream.Dispose();
				this.chunkDataStream = null;
				this.chunkCrc32Stream = null!;
			}
			base.Dispose();
		}

		/// <summary>
		/// Bytes written to chunkDataStream between this call and disposal of the returned writer
		/// form the chunk body.
		/// </summary>
		private PngChunkWriter WriteChunk(PngChunkType chunkType) => new PngChunkWriter(this, chunkType);

		#endregion

		#region Nested types

		private readonly struct PngChunkWriter : IDisposable
		{
			private readonly PngBitmapEncoder encoder;
			private readonly PngChunkType chunkType;

			internal PngChunkWriter(PngBitmapEncoder encoder, PngChunkType chunkType)
			{
				this.encoder = encoder;
				this.chunkType = chunkType;
			}

			/// <summary>
			/// For IEND with an empty body this writes length 0, the type, and a CRC over the type
			/// alone.
			/// </summary>
			public void Dispose()
			{
				var chunkDataStream = encoder.chunkDataStream;
				Stream stream = encoder.Stream;
				var crc32OutStream = encoder.chunkCrc32Stream;
				int length = (int)chunkDataStream.Length;
				stream.WriteInt32BE(length);
				crc32OutStream.WriteInt32BE((int)chunkType);
				// GetBuffer may return a larger array than the data, so only Length bytes are
				// sent.
				crc32OutStream.Write(chunkDataStream.GetBuffer(), 0, length);
				crc32OutStream.WriteCrc32(stream);
				// Clearing the buffer and resetting the CRC lets the next chunk start empty.
				chunkDataStream.SetLength(0);
				crc32OutStream.Reset();
			}
		}

		#endregion
	}
}
