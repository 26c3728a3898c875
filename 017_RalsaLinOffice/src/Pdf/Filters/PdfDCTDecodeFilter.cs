/*
 * Decodes JPEG (DCT) compressed PDF stream data into raw interleaved pixel samples. Open gives
 * reading a ReadOnlyStream whose Decoder runs the whole JPEG decompression on the first read, and
 * refuses writing. ColorTransform reads and writes the optional entry of this filter's decode
 * parameters, stored as an integer.
 */
using System.IO;
using RalsaLin.Office.IO;
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Objects;
using External.Jpeg.Classic;

namespace RalsaLin.Office.Pdf.Filters { 
	internal sealed class PdfDCTDecodeFilter:PdfFilter {
		public override PdfFilterType FilterType { get { return PdfFilterType.DCTDecode; } }
		internal PdfDCTDecodeFilter(PdfFilterCollection parent, int index):base(parent, index) { }

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo ColorTransformEntryInfo = new PdfDictionaryEntryInfo("ColorTransform", PdfValueTypes.Number, 43, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		public bool? ColorTransform {
			// A missing entry gives null, and any nonzero integer reads as true; for example, a
			// stored 2 reads as true.
			get { PdfInteger value = DecodeParms.GetValue<PdfInteger>(ColorTransformEntryInfo); return (value == null) ? (bool?)null : (value.Value != 0); }
			// True and false are stored as the integers 1 and 0, and null is passed straight to
			// the dictionary indexer.
			set { GetEditableDecodeParms()[ColorTransformEntryInfo] = (value == null) ? null : (value.Value ? PdfInteger.One : PdfInteger.Zero); }
		}

		internal override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream) {
			switch (mode) {
				// ColorTransform is read once here and copied into the Decoder, so later edits to
				// the entry do not reach a stream that is already open.
				case PdfStreamDataMode.Read: return new ReadOnlyStream(baseStream.AsSeekable(), new Decoder(ColorTransform));
				case PdfStreamDataMode.Write: throw CreateOpenNotSupportedException(mode);
				// Modes other than Read and Write give null rather than an exception.
				default: return null;
			}
		}

		internal override bool CanOpen(PdfStreamDataMode mode) { return (mode == PdfStreamDataMode.Read); }

		private sealed class Decoder:IDecoder {
			private readonly bool? colorTransform;

			public Decoder(bool? colorTransform) { this.colorTransform = colorTransform; }

			/// <summary>
			/// The steps must run in this order: read the header, start decompression, pull every
			/// scanline, then finish.
			/// </summary>
			public void Decode(Stream inputStream, Stream outputStream) {
				jpeg_decompress_struct info = new jpeg_decompress_struct(new jpeg_error_mgr());

				info.jpeg_stdio_src(inputStream);
				info.jpeg_read_header(true);
				info.jpeg_start_decompress();

				// Bytes per decoded row are width times components; for example, a 100-pixel RGB
				// image gives 100 × 3 = 300 bytes.
				int rowSamples = info.Output_width * info.Output_components;
				byte[][] samples = jpeg_common_struct.AllocJpegSamples(rowSamples, 1);
				// Each jpeg_read_scanlines call moves Output_scanline forward, so the loop writes
				// exactly Output_height rows one after another.
				while (info.Output_scanline < info.Output_height) {
					info.jpeg_read_scanlines(samples, 1);
					outputStream.Write(samples[0], 0, rowSamples);
				}

				info.jpeg_finish_decompress();
			}
		}

		private sealed class Encoder:IEncoder {
			private readonly bool? colorTransform;
			private readonly int width, height;
			private readonly PdfColorSpace colorSpace;

			public Encoder(bool? colorTransform) { this.colorTransform = colorTransform; }

			public void Encode(Stream inputStream, Stream outputStream) {
				jpeg_compress_struct info = new jpeg_compress_struct(new jpeg_error_mgr());

				// libjpeg's jpeg_set_defaults needs an input color space already set, so RGB is
				// set first and then replaced by the real one.
				info.In_color_space = J_COLOR_SPACE.JCS_RGB;
				info.jpeg_set_defaults();

				info.In_color_space = ConvertColorSpace(this.colorSpace);
				info.Input_components = this.colorSpace.ColorantCount;
				info.Image_width = width;
				info.Image_height = height;
				// Picks the JPEG output color space from the input color space just set.
				info.jpeg_default_colorspace();

				info.jpeg_stdio_dest(outputStream);

				info.jpeg_start_compress(true);

				int rowSamples = info.Image_width * info.Input_components;
				byte[][] samples = jpeg_common_struct.AllocJpegSamples(rowSamples, 1);

				// Reads one input row per scanline, using the same width-times-components byte
				// count as the decoder.
				while (info.Next_scanline < info.Image_height) {
					inputStream.Read(samples[0], 0, rowSamples);
					info.jpeg_write_scanlines(samples, 1);
				}

				info.jpeg_finish_compress();

				int numWarnings = info.Err.Num_warnings;
			}

			/// <summary>
			/// Only DeviceGray, DeviceRGB and DeviceCMYK map to libjpeg color spaces; every other
			/// family gives JCS_UNKNOWN.
			/// </summary>
			private static J_COLOR_SPACE ConvertColorSpace(PdfColorSpace colorSpace) {
				switch (colorSpace.Family) {
					case PdfColorSpaceFamily.DeviceGray: return J_COLOR_SPACE.JCS_GRAYSCALE;
					case PdfColorSpaceFamily.DeviceRGB: return J_COLOR_SPACE.JCS_RGB;
					case PdfColorSpaceFamily.DeviceCMYK: return J_COLOR_SPACE.JCS_CMYK;
					default: return J_COLOR_SPACE.JCS_UNKNOWN;
				}
			}

		}
	}
}
