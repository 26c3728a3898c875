/*
 * Reads a JPEG stream's marker segments once, at construction, to collect its size, resolution,
 * pixel format, XMP packet, ICC profile and Adobe colour transform byte, and hands them to the
 * bitmap and PDF decoder interfaces. EnumerateSegments is the one walker over the bytes. The
 * constructor uses it to parse headers. The PDF Read path uses it again to copy the JPEG data into
 * a DCT-encoded image while cutting out APP segments whose content is passed on separately. Both
 * callers read a segment's payload while the stream sits just past its length field, and rely on
 * the enumerator to seek to the next segment afterwards.
 */
using System;
using System.Buffers;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;
using System.IO;
using System.Runtime.CompilerServices;
using RalsaLin.Drawing.Imaging.Jpeg;
using RalsaLin.Drawing.Imaging.Pdf;
using RalsaLin.IO;
using RalsaLin.Drawing.Imaging;

namespace RalsaLin.Drawing.Imaging
{
	internal sealed class JpegBitmapDecoder : BitmapDecoder, IPdfSpecializedBitmapDecoder
	{
		/// <summary>
		/// Counts every SOF segment met; only the first sets size and format, and any count other
		/// than 1 keeps minPdfVersion at 0, while FrameCount still reports 1.
		/// </summary>
		private readonly int frameCount;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly int width;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly int height;

		/// <summary>
		/// Stays NaN unless an APP0 JFIF segment gives density units 1 or 2.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly double dpiX = double.NaN;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly double dpiY = double.NaN;

		/// <summary>
		/// Left at 0 when precision isn't 8 or the component count isn't 1, 3 or 4; that 0 also
		/// keeps minPdfVersion at 0.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly BitmapPixelFormat pixelFormat;

		/// <summary>
		/// Payloads of all ICC APP2 segments joined in file order, or null when there are none.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly byte[] colorProfile;

		private readonly int minPdfVersion;

		private readonly byte[] xmpMetadata;

		/// <summary>
		/// Transform byte of the last Adobe APP14 segment; null when none was found.
		/// </summary>
		private readonly int? adobeColorTransform;

		/// <summary>
		/// Four intervals running from 1 to 0, set as the Decode array for CMYK images in Read, one
		/// per component.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly DoubleInterval[] CmykDecode;

		/// <summary>
		/// Marker bytes the enumerator yields with length 0 and reads no length field for.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly bool[] isDelimiting;

		/// <summary>
		/// Marker bytes that don't raise invalidSegmentCount in the constructor; every other code
		/// does.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly bool[] isPdfValid;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IPdfSpecializedBitmapDecoder.MinPdfVersion
		{
			get
			{
				return minPdfVersion;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IPdfSpecializedBitmapDecoder.Width
		{
			get
			{
				return width;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IPdfSpecializedBitmapDecoder.Height
		{
			get
			{
				return height;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double IPdfSpecializedBitmapDecoder.DpiX
		{
			get
			{
				return dpiX;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double IPdfSpecializedBitmapDecoder.DpiY
		{
			get
			{
				return dpiY;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		byte[] IPdfSpecializedBitmapDecoder.XmpMetadata
		{
			get
			{
				return xmpMetadata;
			}
		}

		protected override int FrameCount => 1;

		internal JpegBitmapDecoder(Stream stream)
			: base(stream, BitmapEncodingFormat.Jpeg)
		{
			MemoryStream xmpStream = null;
			MemoryStream iccStream = null;
			int invalidSegmentCount = 0;
			// Stays at this value when no SOF appears; it is only compared with SOF2 at the end.
			JpegMarkerCode frameMarkerCode = JpegMarkerCode.EntropyCodedDataSegment;
			// Each case reads straight from stream, because the enumerator leaves it just past the
			// segment's length field and seeks on by itself, so a case may read fewer bytes than
			// the segment holds.
			foreach (JpegMarkerSegment item in EnumerateSegments(stream, 0L, stream.Length))
			{
				if (!isPdfValid[(byte)item.Code])
				{
					invalidSegmentCount++;
				}
				switch (item.Code)
				{
					case JpegMarkerCode.APP0:
						{
							if (!stream.ReadByteString("JFIF", isNullTerminated: true))
							{
								break;
							}
							// Two bytes are skipped to reach the density units byte.
							stream.Position += 2L;
							int densityUnits = stream.ReadByte();
							int densityX = stream.ReadUInt16BE();
							int densityY = stream.ReadUInt16BE();
							switch (densityUnits)
							{
								case 1:
									dpiX = densityX;
									dpiY = densityY;
									break;
								// Units 2 are scaled by 2.54, so a density of 118 gives 299.72
								// dpi; any other units value leaves both NaN.
								case 2:
									dpiX = (double)densityX * 2.54;
									dpiY = (double)densityY * 2.54;
									break;
							}
							break;
						}
					case JpegMarkerCode.APP1:
						if (stream.ReadByteString("http://ns.adobe.com/xap/1.0/", isNullTerminated: true))
						{
							// The name is 28 characters, so the copied payload is the segment
							// length minus 31.
							CopyApplicationSegmentParameters(ref xmpStream, item.Length, "http://ns.adobe.com/xap/1.0/".Length);
						}
						break;
					case JpegMarkerCode.APP2:
						if (stream.ReadByteString("ICC_PROFILE", isNullTerminated: true))
						{
							// Skip the chunk sequence number and chunk count bytes.
							stream.Position += 2;
							// Chunk numbers aren't consulted; chunks are appended in the order
							// they appear.
							CopyApplicationSegmentParameters(ref iccStream, item.Length, "ICC_PROFILE".Length + 2);
						}
						break;
					case JpegMarkerCode.APP14:
						if (stream.ReadByteString("Adobe"))
						{
							// Six bytes after the signature are skipped to reach the transform
							// byte, and a later APP14 segment overwrites an earlier one.
							stream.Position += 6L;
							adobeColorTransform = stream.ReadByte();
						}
						break;
					case JpegMarkerCode.SOF0:
					case JpegMarkerCode.SOF1:
					case JpegMarkerCode.SOF2:
					case JpegMarkerCode.SOF3:
					case JpegMarkerCode.SOF5:
					case JpegMarkerCode.SOF6:
					case JpegMarkerCode.SOF7:
					case JpegMarkerCode.SOF9:
					case JpegMarkerCode.SOF10:
					case JpegMarkerCode.SOF11:
					case JpegMarkerCode.SOF13:
					case JpegMarkerCode.SOF14:
					case JpegMarkerCode.SOF15:
						// Only the first SOF sets size and format; later ones are counted and
						// skipped.
						if (frameCount == 0)
						{
							frameMarkerCode = item.Code;
							int precision = stream.ReadByte();
							height = stream.ReadUInt16BE();
							width = stream.ReadUInt16BE();
							int componentCount = stream.ReadByte();
							if (precision == 8)
							{
								switch (componentCount)
								{
									case 1:
										pixelFormat = BitmapPixelFormat.Gray8;
										break;
									case 3:
										pixelFormat = BitmapPixelFormat.Rgb24;
										break;
									default:
										if (componentCount == 4)
										{
											pixelFormat = BitmapPixelFormat.Cmyk32;
										}
										break;
								}
							}
						}
						frameCount++;
						break;
					case JpegMarkerCode.DNL:
						// DNL only fills in the height when the SOF gave 0.
						if (height == 0)
						{
							height = stream.ReadUInt16BE();
						}
						break;
					// These markers get no further parsing; they matter only through the
					// isPdfValid count above.
					case JpegMarkerCode.DHT:
						break;
					case JpegMarkerCode.JPG:
						break;
					case JpegMarkerCode.DAC:
						break;
					case JpegMarkerCode.DRI:
						break;
					case JpegMarkerCode.DHP:
						break;
					case JpegMarkerCode.EXP:
						break;
				}
			}
			if (xmpStream != null)
			{
				// Trimming the capacity makes GetBuffer return an array exactly Length bytes long,
				// with no spare slack at the end.
				xmpStream.Capacity = (int)xmpStream.Length;
				xmpMetadata = xmpStream.GetBuffer();
			}
			if (iccStream != null)
			{
				iccStream.Capacity = (int)iccStream.Length;
				colorProfile = iccStream.GetBuffer();
			}
			if (invalidSegmentCount == 0 && frameCount == 1 && pixelFormat != 0)
			{
				// SOF2 gives 13 and any other frame marker gives 10; for example, one SOF0 frame
				// with three components and no invalid segments yields 10.
				minPdfVersion = ((frameMarkerCode != JpegMarkerCode.SOF2) ? 10 : 13);
			}
		}

		/// <summary>
		/// Appends the rest of the current segment's payload, read from the decoder's Stream at its
		/// current position, to a MemoryStream created on first use; if the payload length comes
		/// out zero or negative, the stream is left untouched and may stay null.
		/// </summary>
		private void CopyApplicationSegmentParameters(ref MemoryStream stream, int segmentLength, int applicationNameLength)
		{
			// Remove the 2 length bytes, the name and its null terminator. For example, length 100
			// with "ICC_PROFILE" and its two chunk bytes (13) leaves 84 bytes.
			int dataLength = segmentLength - 2 - applicationNameLength - 1;
			if (dataLength <= 0)
			{
				return;
			}
			if (stream == null)
			{
				stream = new MemoryStream();
			}
			// SetLength doesn't move Position, which stays at the end of earlier data so new bytes
			// are appended; the buffer is fetched afterwards because growth can replace the array.
			stream.SetLength(stream.Length + dataLength);
			byte[] buffer = stream.GetBuffer();
			Stream.Read(buffer, (int)stream.Position, dataLength);
			stream.Position += dataLength;
		}

		/// <summary>
		/// Offsets are relative to streamPosition. For segments with a length, Offset points at the
		/// FF byte and Length counts the length field and payload but not the two marker bytes, so
		/// the segment spans Length + 2 bytes.
		/// </summary>
		internal static IEnumerable<JpegMarkerSegment> EnumerateSegments(Stream stream, long streamPosition, long streamLength)
		{
			// This position is restored only if the caller iterates to the end.
			long originalPosition = stream.Position;
			stream.Position = streamPosition;
			long offset = 0L;
			while (offset < streamLength)
			{
				int markerByte = stream.ReadByte();
				offset++;
				long dataStart;
				if (markerByte == 255)
				{
					// Runs of FF fill bytes are skipped; if the run reaches the end of the range,
					// enumeration stops.
					while (offset < streamLength)
					{
						markerByte = stream.ReadByte();
						offset++;
						if (markerByte != 255)
						{
							break;
						}
					}
					if (markerByte == 255)
					{
						break;
					}
					// A 0 after FF is a stuffed byte, so entropy-coded data starts at that FF.
					if (markerByte != 0)
					{
						if (isDelimiting[markerByte])
						{
							// offset - 2 points at the last FF before the code. The stream isn't
							// moved, so the next read follows the marker.
							yield return new JpegMarkerSegment(offset - 2, (JpegMarkerCode)(byte)markerByte, 0);
							continue;
						}
						int segmentLength = stream.ReadUInt16BE();
						// A length below 2 can't hold its own length field, so enumeration ends
						// here.
						if (segmentLength < 2)
						{
							break;
						}
						offset += 2;
						yield return new JpegMarkerSegment(offset - 4, (JpegMarkerCode)(byte)markerByte, segmentLength);
						offset += segmentLength - 2;
						// Seeking after the yield discards whatever the consumer read or moved in
						// between.
						stream.Position = streamPosition + offset;
						continue;
					}
					dataStart = offset - 2;
				}
				else
				{
					dataStart = offset - 1;
				}
				// Inside entropy-coded data, FF 00 and a final FF are data; FF followed by any
				// other byte ends the segment.
				while (offset < streamLength)
				{
					markerByte = stream.ReadByte();
					offset++;
					if (markerByte == 255 && offset < streamLength)
					{
						markerByte = stream.ReadByte();
						offset++;
						if (markerByte != 0)
						{
							// Rewinding to the FF lets the next pass read it as the start of a
							// marker.
							offset -= 2;
							stream.Position = streamPosition + offset;
							yield return new JpegMarkerSegment(dataStart, JpegMarkerCode.EntropyCodedDataSegment, Convert.ToInt32(offset - 2 - dataStart));
							break;
						}
					}
				}
				// Data that runs to the end of the range becomes one last entropy-coded segment.
				if (offset == streamLength)
				{
					yield return new JpegMarkerSegment(dataStart, JpegMarkerCode.EntropyCodedDataSegment, Convert.ToInt32(offset - dataStart));
				}
			}
			stream.Position = originalPosition;
		}

		bool IPdfSpecializedBitmapDecoder.SetFrame(int frameIndex)
		{
			// Only frame 0 exists.
			return frameIndex == 0;
		}

		protected override void GetSize(int frameIndex, out int width, out int height)
		{
			width = this.width;
			height = this.height;
		}

		protected override void GetResolution(int frameIndex, out double dpiX, out double dpiY)
		{
			// Either value may be NaN when no usable JFIF density was found.
			dpiX = this.dpiX;
			dpiY = this.dpiY;
		}

		protected override BitmapPixelFormat GetPixelFormat(int frameIndex)
		{
			return pixelFormat;
		}

		protected override Color[] GetPalette(int frameIndex)
		{
			return null;
		}

		protected override byte[] GetColorProfile(int frameIndex)
		{
			return colorProfile;
		}

		byte[] IPdfSpecializedBitmapDecoder.GetColorProfile(out bool isZlibCompressed)
		{
			isZlibCompressed = false;
			return colorProfile;
		}

		protected override ICollection<KeyValuePair<object, object>> GetMetadata(int frameIndex)
		{
			return null;
		}

		internal override BitmapDecoder Clone(int frameIndex, BitmapPixelFormat pixelFormat)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// Sets up colour space, bit depth and CMYK decode, then writes the JPEG bytes into a DCT
		/// stream. APP2 ICC segments are cut out when a profile was found, since the profile goes
		/// to SetColorSpace. XMP segments are cut out only when options ask for metadata. Adobe
		/// segments are cut out when the transform-0 override applies.
		/// </summary>
		void IPdfSpecializedBitmapDecoder.Read(IPdfImage image, IPdfImageLoadOptions options, ArrayPool<byte> arrayPool)
		{
			bool hasColorProfile = colorProfile != null;
			bool hasXmpMetadata = options.SetMetadata && xmpMetadata != null;
			// Transform 0 on three-component data means the APP14 segment is dropped when the
			// image is written, and ColorTransform 0 states it in its place.
			bool hasAdobeTransform = adobeColorTransform == 0 && pixelFormat == BitmapPixelFormat.Rgb24;
			ColorSpaceType colorSpaceType = pixelFormat.GetColorSpaceType();
			image.SetColorSpace(colorSpaceType, null, hasColorProfile ? colorProfile : null, isZlibCompressed: false);
			image.SetBitsPerComponent(8);
			if (colorSpaceType == ColorSpaceType.Cmyk)
			{
				image.SetDecode(CmykDecode);
			}
			using (System.IO.Stream dest = image.OpenWriteDCTDecode(hasAdobeTransform ? false : (bool?)null))
			{
				// With nothing to cut, the file is copied byte for byte.
				if (!hasColorProfile && !hasXmpMetadata && !hasAdobeTransform)
				{
					Stream.Position = 0L;
					StreamExtensions.CopyTo(Stream, dest);
					return;
				}
				// First byte not yet copied to dest.
				long position = 0L;
				foreach (JpegMarkerSegment item in EnumerateSegments(Stream, 0L, Stream.Length))
				{
					bool isStripped;
					switch (item.Code)
					{
						case JpegMarkerCode.APP1:
							// Signatures are checked at the payload start, where the enumerator
							// leaves the stream.
							isStripped = hasXmpMetadata && Stream.ReadByteString("http://ns.adobe.com/xap/1.0/", isNullTerminated: true);
							break;
						case JpegMarkerCode.APP2:
							isStripped = hasColorProfile && Stream.ReadByteString("ICC_PROFILE", isNullTerminated: true);
							break;
						case JpegMarkerCode.APP14:
							isStripped = hasAdobeTransform && Stream.ReadByteString("Adobe");
							break;
						default:
							isStripped = false;
							break;
					}
					if (!isStripped)
					{
						continue;
					}
					// CopyToCount moves Stream, but only segments with a length are cut, and the
					// enumerator seeks past those on resume.
					if (position < item.Offset)
					{
						Stream.Position = position;
						Stream.CopyToCount(dest, (int)(item.Offset - position));
					}
					// For example, an APP2 segment at offset 20 with length 100 resumes copying at
					// 122.
					position = item.Offset + item.Length + 2;
				}
				// Copies the bytes after the last cut segment.
				if (position < Stream.Length)
				{
					Stream.Position = position;
					Stream.CopyToCount(dest, (int)(Stream.Length - position));
				}
			}
		}

		static JpegBitmapDecoder()
		{
			CmykDecode = new DoubleInterval[4]
			{
				new DoubleInterval(1.0, 0.0, false),
				new DoubleInterval(1.0, 0.0, false),
				new DoubleInterval(1.0, 0.0, false),
				new DoubleInterval(1.0, 0.0, false)
			};
			isDelimiting = new bool[256];
			isPdfValid = new bool[256];
			isDelimiting[79] = true;
			isDelimiting[147] = true;
			isDelimiting[146] = true;
			for (int i = 48; i <= 63; i++)
			{
				isDelimiting[i] = true;
			}
			isDelimiting[208] = true;
			isDelimiting[209] = true;
			isDelimiting[210] = true;
			isDelimiting[211] = true;
			isDelimiting[212] = true;
			isDelimiting[213] = true;
			isDelimiting[214] = true;
			isDelimiting[215] = true;
			isDelimiting[216] = true;
			isDelimiting[217] = true;
			isDelimiting[1] = true;
			isPdfValid[0] = true;
			isPdfValid[216] = true;
			isPdfValid[192] = true;
			isPdfValid[193] = true;
			isPdfValid[194] = true;
			isPdfValid[196] = true;
			isPdfValid[217] = true;
			isPdfValid[218] = true;
			isPdfValid[219] = true;
			isPdfValid[221] = true;
			isPdfValid[254] = true;
			for (int i = 208; i <= 215; i++)
			{
				isPdfValid[i] = true;
			}
			for (int i = 224; i <= 239; i++)
			{
				isPdfValid[i] = true;
			}
		}
	}
}
