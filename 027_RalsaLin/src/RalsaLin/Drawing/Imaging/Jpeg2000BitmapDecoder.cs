/*
 * Reads the size and resolution of a JPEG 2000 image without decoding pixels, for embedding the
 * encoded data in PDF. The constructor parses either a raw codestream, taking the size from the
 * SIZ marker, or a JP2 file, walking boxes with EnumerateBoxes into jp2h to read ihdr and the resd
 * display resolution. Pixel reading and cloning throw NotSupportedException; the PDF path instead
 * copies the whole source stream unchanged into a JPXDecode stream.
 */
using RalsaLin.Drawing.Imaging.Jpeg;
using RalsaLin.Drawing.Imaging.Jpeg2000;
using RalsaLin.Drawing.Imaging.Pdf;
using RalsaLin.IO;
using System;
using System.Buffers;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.Drawing.Imaging;
using Int32Rect = System.Windows.Int32Rect;

namespace RalsaLin.Drawing.Imaging {
	internal sealed class Jpeg2000BitmapDecoder : BitmapDecoder, IPdfSpecializedBitmapDecoder {
		/// <summary>
		/// Set by the caller: true for a bare codestream, false for a box-structured JP2 file; it
		/// picks the parsing path and MinPdfVersion.
		/// </summary>
		readonly bool isCodestream;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly int width;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly int height;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly double dpiX = double.NaN;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly double dpiY = double.NaN;
		internal Jpeg2000BitmapDecoder(Stream stream, bool isCodestream) : base(stream, BitmapEncodingFormat.Jpeg2000) {
			this.isCodestream = isCodestream;
			if (this.isCodestream) {
				foreach (JpegMarkerSegment segment in JpegBitmapDecoder.EnumerateSegments(stream, 0, stream.Length))
					if (segment.Code == JpegMarkerCode.SIZ) {
						// Skips Rsiz so the following reads land on Xsiz, Ysiz, XOsiz and YOsiz.
						stream.Position += 2;
						int xsiz = stream.ReadInt32BE(), ysiz = stream.ReadInt32BE();
						int xosiz = stream.ReadInt32BE(), yosiz = stream.ReadInt32BE();
						// The image area is the reference grid minus its offset, e.g. Xsiz 1024
						// and XOsiz 24 give width 1000.
						width = xsiz - xosiz;
						height = ysiz - yosiz;
					}
			} else {
				foreach (Jpeg2000Box box in EnumerateBoxes(stream, 0, stream.Length))
					if (box.BoxType == Jpeg2000BoxType.jp2h) {
						box.GetDataPositionAndLength(0, stream, out long dataPosition, out long dataLength);
						foreach (Jpeg2000Box box2 in EnumerateBoxes(stream, dataPosition, dataLength))
							switch (box2.BoxType) {
								case Jpeg2000BoxType.ihdr:
									// EnumerateBoxes yields with the stream at the start of the
									// box data, so ihdr is read in place; its field order is
									// height, then width.
									height = stream.ReadInt32BE();
									width = stream.ReadInt32BE();
									break;
								case Jpeg2000BoxType.res:
									box2.GetDataPositionAndLength(dataPosition, stream, out long dataPosition2, out long dataLength2);
									foreach (Jpeg2000Box box3 in EnumerateBoxes(stream, dataPosition2, dataLength2))
										if (box3.BoxType == Jpeg2000BoxType.resd) {
											int vrN = stream.ReadUInt16BE(), vrD = stream.ReadUInt16BE(), hrN = stream.ReadUInt16BE(), hrD = stream.ReadUInt16BE();
											int vrE = (sbyte)stream.ReadByte(), hrE = (sbyte)stream.ReadByte();
											// Grid points per metre are N / D * 10^E, and
											// multiplying by 0.0254 gives per inch: hrN 11811, hrD
											// 1, hrE 0 gives about 300 dpi.
											dpiX = hrN / (double)hrD * Math.Pow(10, hrE) * .0254;
											dpiY = vrN / (double)vrD * Math.Pow(10, vrE) * .0254;
										}
									break;
							}
					}
			}
		}
		/// <summary>
		/// Walks consecutive boxes in a region of streamLength bytes starting at streamPosition,
		/// with boxPosition as the offset inside that region. Each box is yielded once its header
		/// is read, and the stream is then moved to the next box; the caller's position is restored
		/// when the walk finishes or hits a malformed length.
		/// </summary>
		internal static IEnumerable<Jpeg2000Box> EnumerateBoxes(Stream stream, long streamPosition, long streamLength) {
			long oldPosition = stream.Position;
			stream.Position = streamPosition;
			long boxPosition = 0;
			while (boxPosition < streamLength) {
				int sizeU = stream.ReadInt32BE();
				boxPosition += 4;
				Jpeg2000BoxType type = (Jpeg2000BoxType)stream.ReadInt32BE();
				boxPosition += 4;
				long size, versize;
				switch (sizeU) {
				// Length 0 means the box runs to the end of the region, so it is the last one.
				case 0:
					yield return new Jpeg2000Box(boxPosition - 8, 0, type, 0);
					stream.Position = streamPosition + (boxPosition = streamLength);
					continue;
				// Length 1 means a 64-bit length follows the type, so the header is 16 bytes and
				// any smaller total is malformed.
				case 1:
					size = stream.ReadInt64BE();
					boxPosition += 8;
					if (size < 16) {
						stream.Position = oldPosition;
						yield break;
					}
					versize = size - 16;
					yield return new Jpeg2000Box(boxPosition - 16, 1, type, size);
					break;
				default:
					// Lengths 2 to 7 cannot hold the 8-byte header and end the walk.
					if (sizeU < 8) {
						stream.Position = oldPosition;
						yield break;
					}
					long position = boxPosition - 8;
					versize = sizeU - 8;
					yield return new Jpeg2000Box(position, sizeU, type, 0);
					break;
				}
				stream.Position = streamPosition + (boxPosition += versize);
			}
			stream.Position = oldPosition;
		}
		protected override int FrameCount => 1;
		protected override void GetSize(int frameIndex, out int width, out int height) {
			width = this.width;
			height = this.height;
		}
		protected override void GetResolution(int frameIndex, out double dpiX, out double dpiY) {
			dpiX = this.dpiX;
			dpiY = this.dpiY;
		}
		protected override BitmapPixelFormat GetPixelFormat(int frameIndex) {
			return BitmapPixelFormat.Default;
		}
		protected override Color[] GetPalette(int frameIndex) {
			return null;
		}
		protected override byte[] GetColorProfile(int frameIndex) {
			return null;
		}
		protected override ICollection<KeyValuePair<object, object>> GetMetadata(int frameIndex) {
			return null;
		}
		protected override void ReadPixels(int frameIndex, Action<ArraySegment<byte>> readAction, BitmapPixelFormat pixelFormat = BitmapPixelFormat.Default, BitmapPixelFormatConverter pixelFormatConverter = null, Int32Rect rect = default, ArrayPool<byte> arrayPool = null) {
			throw new NotSupportedException();
		}
		internal override BitmapDecoder Clone(int frameIndex, BitmapPixelFormat pixelFormat) {
			throw new NotSupportedException();
		}
		#region IPdfSpecializedBitmapDecoder
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IPdfSpecializedBitmapDecoder.MinPdfVersion => isCodestream ? 0 : 15;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IPdfSpecializedBitmapDecoder.Width => width;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IPdfSpecializedBitmapDecoder.Height => height;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double IPdfSpecializedBitmapDecoder.DpiX => dpiX;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double IPdfSpecializedBitmapDecoder.DpiY => dpiY;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		byte[] IPdfSpecializedBitmapDecoder.XmpMetadata => null;
		bool IPdfSpecializedBitmapDecoder.SetFrame(int frameIndex) => frameIndex == 0;
		byte[] IPdfSpecializedBitmapDecoder.GetColorProfile(out bool isZlibCompressed) => throw new NotSupportedException();
		void IPdfSpecializedBitmapDecoder.Read(IPdfImage image, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool) {
			using (Stream stream = image.OpenWriteJPXDecode()) {
				// Rewinds so the whole encoded file or codestream is copied, wherever earlier
				// reads left the position.
				Stream.Position = 0;
				StreamExtensions.CopyTo(Stream, stream);
			}
		}
		#endregion
	}
}
