/*
 * Decodes DCT (JPEG) image data for reading through LibJpeg, one scanline at a time, and exposes
 * the optional ColorTransform entry as a nullable flag. Open wraps a seekable view of the base
 * stream in a ReadOnlyStream. Its Decoder reads the header, may override the JPEG color space from
 * ColorTransform, and writes each decoded row to the output. Write mode throws and other modes
 * return null.
 */
using System.Diagnostics;
using System.IO;
using BitMiracle.LibJpeg.Classic;
using RalsaLin.IO;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Objects;


namespace RalsaLin.Pdf.Filters;

internal sealed class PdfDCTDecodeFilter : PdfFilter
{
	private sealed class Decoder : IDecoder
	{
		private readonly bool? colorTransform;

		public Decoder(bool? colorTransform)
		{
			this.colorTransform = colorTransform;
		}

		public void Decode(Stream inputStream, Stream outputStream)
		{
			jpeg_decompress_struct decompressor = new jpeg_decompress_struct(new jpeg_error_mgr());
			decompressor.jpeg_stdio_src(inputStream);
			// An Adobe marker (APP14) states the transform itself and overrides ColorTransform.
			decompressor.jpeg_save_markers((int)JPEG_MARKER.APP14, 12);
			decompressor.jpeg_read_header(true);
			// ColorTransform applies only when no APP14 marker was saved. True selects YCbCr or
			// YCCK conversion; false treats 3 or 4 components as plain RGB or CMYK. Other
			// component counts keep LibJpeg's own choice.
			if (colorTransform.HasValue && decompressor.Marker_list.Count == 0)
			{
				if (decompressor.Num_components == 3)
				{
					decompressor.Jpeg_color_space = colorTransform.Value ? J_COLOR_SPACE.JCS_YCbCr : J_COLOR_SPACE.JCS_RGB;
					decompressor.Out_color_space = J_COLOR_SPACE.JCS_RGB;
				}
				else if (decompressor.Num_components == 4)
				{
					decompressor.Jpeg_color_space = colorTransform.Value ? J_COLOR_SPACE.JCS_YCCK : J_COLOR_SPACE.JCS_CMYK;
					decompressor.Out_color_space = J_COLOR_SPACE.JCS_CMYK;
				}
			}
			decompressor.jpeg_start_decompress();
			// Bytes per decoded row; for example, 100 pixels of RGB give 300.
			int rowLength = decompressor.Output_width * decompressor.Output_components;
			byte[][] scanlines = jpeg_common_struct.AllocJpegSamples(rowLength, 1);
			// Each pass reads one row and writes it out, until every output scanline has been
			// produced.
			while (decompressor.Output_scanline < decompressor.Output_height)
			{
				decompressor.jpeg_read_scanlines(scanlines, 1);
				outputStream.Write(scanlines[0], 0, rowLength);
			}
			decompressor.jpeg_finish_decompress();
		}
	}

	private sealed class Encoder : IEncoder
	{
		private readonly bool? colorTransform;

		private readonly int width;

		private readonly int height;

		private readonly PdfColorSpace colorSpace;

		public Encoder(bool? colorTransform)
		{
			this.colorTransform = colorTransform;
		}

		public void Encode(Stream inputStream, Stream outputStream)
		{
			jpeg_compress_struct compressor = new jpeg_compress_struct(new jpeg_error_mgr());
			// jpeg_set_defaults derives its settings from In_color_space, so a value is set first
			// and then replaced by the real one.
			compressor.In_color_space = J_COLOR_SPACE.JCS_RGB;
			compressor.jpeg_set_defaults();
			compressor.In_color_space = ConvertColorSpace(colorSpace);
			compressor.Input_components = colorSpace.ColorantCount;
			compressor.Image_width = width;
			compressor.Image_height = height;
			compressor.jpeg_default_colorspace();
			compressor.jpeg_stdio_dest(outputStream);
			compressor.jpeg_start_compress(write_all_tables: true);
			int rowLength = compressor.Image_width * compressor.Input_components;
			byte[][] scanlines = jpeg_common_struct.AllocJpegSamples(rowLength, 1);
			while (compressor.Next_scanline < compressor.Image_height)
			{
				inputStream.Read(scanlines[0], 0, rowLength);
				compressor.jpeg_write_scanlines(scanlines, 1);
			}
			compressor.jpeg_finish_compress();
		}

		/// <summary>
		/// Only DeviceGray, DeviceRGB and DeviceCMYK have a LibJpeg equivalent; every other family
		/// maps to JCS_UNKNOWN.
		/// </summary>
		private static J_COLOR_SPACE ConvertColorSpace(PdfColorSpace colorSpace)
		{
			return colorSpace.Family switch
			{
				PdfColorSpaceFamily.DeviceGray => J_COLOR_SPACE.JCS_GRAYSCALE, 
				PdfColorSpaceFamily.DeviceRGB => J_COLOR_SPACE.JCS_RGB, 
				PdfColorSpaceFamily.DeviceCMYK => J_COLOR_SPACE.JCS_CMYK, 
				_ => J_COLOR_SPACE.JCS_UNKNOWN, 
			};
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private static readonly PdfDictionaryEntryInfo ColorTransformEntryInfo = new PdfDictionaryEntryInfo("ColorTransform", PdfValueTypes.Number, 43, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

	public override PdfFilterType FilterType => PdfFilterType.DCTDecode;

	public bool? ColorTransform
	{
		get
		{
			// An absent entry gives null, and any non-zero integer counts as true.
			if (!(DecodeParms.GetValue<PdfInteger>(ColorTransformEntryInfo) is PdfInteger pdfInteger))
			{
				return null;
			}
			return pdfInteger.Value != 0;
		}
		set
		{
			// Null removes the entry; true and false are written as 1 and 0.
			GetEditableDecodeParms()[ColorTransformEntryInfo] = ((!value.HasValue) ? null : (value.GetValueOrDefault() ? PdfInteger.One : PdfInteger.Zero));
		}
	}

	internal PdfDCTDecodeFilter(PdfFilterCollection parent, int index)
		: base(parent, index)
	{
	}

	internal override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream)
	{
		if (mode != PdfStreamDataMode.Read)
		{
			if (mode == PdfStreamDataMode.Write)
			{
				throw CreateOpenNotSupportedException(mode);
			}
			return null;
		}
		return new ReadOnlyStream(baseStream.AsSeekable(), new Decoder(ColorTransform));
	}

	internal override bool CanOpen(PdfStreamDataMode mode)
	{
		return mode == PdfStreamDataMode.Read;
	}
}
