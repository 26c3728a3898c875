/*
 * Exposes the CCITTFaxDecode parameters held in a stream's DecodeParms dictionary and decodes fax
 * data for reading. Each property getter returns a default when its entry is absent, and each
 * setter removes the entry when given that default, so the dictionary holds only non-default
 * values; OptimizeDecodeParms strips default values written by other code. Open works out the row
 * count from Rows, or else from the image's Height entry. It then wraps the base stream in a
 * ReadOnlyStream whose Decoder re-wraps the raw bytes as a one-strip in-memory TIFF and has
 * LibTiff decode it. Writing is refused, and reading is allowed only when K is zero or negative.
 */
using System;
using System.Diagnostics;
using System.IO;
using BitMiracle.LibTiff.Classic;
using RalsaLin.IO;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;


namespace RalsaLin.Pdf.Filters;

internal sealed class PdfCCITTFaxDecodeFilter : PdfFilter
{
	private sealed class Decoder : IDecoder
	{
		/// <summary>
		/// Close does nothing, so disposing a Tiff leaves the shared MemoryStream open; the reader
		/// opens that same stream after the writer has been disposed.
		/// </summary>
		private sealed class NonDisposableTiffStream : TiffStream
		{
			public override void Close(object clientData)
			{
			}
		}

		/// <summary>
		/// Only its sign is used in Decode: negative selects Group 4 compression, anything else
		/// Group 3.
		/// </summary>
		private readonly int k;

		private readonly int columns;

		private readonly int rows;

		private readonly bool blackIs1;

		public Decoder(int k, int columns, int rows, bool blackIs1)
		{
			this.k = k;
			this.columns = columns;
			this.rows = rows;
			this.blackIs1 = blackIs1;
		}

		public void Decode(Stream inputStream, Stream outputStream)
		{
			// The whole encoded input is buffered because it is stored as a single raw strip.
			byte[] encodedData = inputStream.ToArray();
			using MemoryStream stream = new MemoryStream();
			// Builds a TIFF in memory with just the tags LibTiff needs to interpret the strip:
			// columns by rows, one bit per sample, one sample per pixel.
			using (Tiff writer = Tiff.ClientOpen("InMemory", "w", stream, new NonDisposableTiffStream()))
			{
				writer.SetField(TiffTag.IMAGEWIDTH, columns);
				writer.SetField(TiffTag.IMAGELENGTH, rows);
				// K of zero selects Group 3. Positive K never gets here, because CanOpenRead
				// rejects it before a Decoder is made.
				writer.SetField(TiffTag.COMPRESSION, (k < 0) ? BitMiracle.LibTiff.Classic.Compression.CCITTFAX4 : BitMiracle.LibTiff.Classic.Compression.CCITTFAX3);
				writer.SetField(TiffTag.BITSPERSAMPLE, 1);
				writer.SetField(TiffTag.SAMPLESPERPIXEL, 1);
				// The encoded bytes are stored unchanged; disposing the writer at the end of this
				// block writes out the TIFF before it is read back.
				writer.WriteRawStrip(0, encodedData, encodedData.Length);
			}
			stream.Position = 0L;
			using Tiff reader = Tiff.ClientOpen("InMemory", "r", stream, new NonDisposableTiffStream());
			// StripSize is the decoded size of strip 0, which holds the whole image. At one bit
			// per pixel a row packs 8 pixels per byte, so 1728 columns give 216 bytes per row.
			byte[] decodedData = new byte[reader.StripSize()];
			reader.ReadEncodedStrip(0, decodedData, 0, decodedData.Length);
			// With BlackIs1 false every decoded bit is inverted; with BlackIs1 true the LibTiff
			// output is passed through as it is.
			if (!blackIs1)
			{
				for (int i = 0; i < decodedData.Length; i++)
				{
					decodedData[i] = (byte)(~decodedData[i]);
				}
			}
			outputStream.Write(decodedData, 0, decodedData.Length);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private static readonly PdfDictionaryEntryInfo KEntryInfo = new PdfDictionaryEntryInfo("K", PdfValueTypes.Number, 38, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private static readonly PdfDictionaryEntryInfo EndOfLineEntryInfo = new PdfDictionaryEntryInfo("EndOfLine", PdfValueTypes.Boolean, 39, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private static readonly PdfDictionaryEntryInfo EncodedByteAlignEntryInfo = new PdfDictionaryEntryInfo("EncodedByteAlign", PdfValueTypes.Boolean, 39, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private static readonly PdfDictionaryEntryInfo ColumnsEntryInfo = new PdfDictionaryEntryInfo("Columns", PdfValueTypes.Number, 39, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private static readonly PdfDictionaryEntryInfo RowsEntryInfo = new PdfDictionaryEntryInfo("Rows", PdfValueTypes.Number, 39, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private static readonly PdfDictionaryEntryInfo EndOfBlockEntryInfo = new PdfDictionaryEntryInfo("EndOfBlock", PdfValueTypes.Boolean, 39, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private static readonly PdfDictionaryEntryInfo BlackIs1EntryInfo = new PdfDictionaryEntryInfo("BlackIs1", PdfValueTypes.Boolean, 39, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private static readonly PdfDictionaryEntryInfo DamagedRowsBeforeErrorEntryInfo = new PdfDictionaryEntryInfo("DamagedRowsBeforeError", PdfValueTypes.Number, 39, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

	public override PdfFilterType FilterType => PdfFilterType.CCITTFaxDecode;

	/// <summary>
	/// Defaults to 0; a missing entry and an entry of 0 are treated alike.
	/// </summary>
	public int K
	{
		get
		{
			return DecodeParms.GetValue<PdfInteger>(KEntryInfo)?.Value ?? 0;
		}
		set
		{
			GetEditableDecodeParms()[KEntryInfo] = ((value == 0) ? null : PdfInteger.Create(value));
		}
	}

	public bool EndOfLine
	{
		get
		{
			return DecodeParms.GetValue<PdfBoolean>(EndOfLineEntryInfo)?.Value ?? false;
		}
		set
		{
			GetEditableDecodeParms()[EndOfLineEntryInfo] = PdfBoolean.CreateTrueOrNull(value);
		}
	}

	public bool EncodedByteAlign
	{
		get
		{
			return DecodeParms.GetValue<PdfBoolean>(EncodedByteAlignEntryInfo)?.Value ?? false;
		}
		set
		{
			GetEditableDecodeParms()[EncodedByteAlignEntryInfo] = PdfBoolean.CreateTrueOrNull(value);
		}
	}

	/// <summary>
	/// Defaults to 1728 when absent; values below 1 are rejected, and setting 1728 removes the
	/// entry.
	/// </summary>
	public int Columns
	{
		get
		{
			return DecodeParms.GetValue<PdfInteger>(ColumnsEntryInfo)?.Value ?? 1728;
		}
		set
		{
			if (value <= 0)
			{
				throw new ArgumentOutOfRangeException("value", value, Messages.ArgumentLessThan(1));
			}
			GetEditableDecodeParms()[ColumnsEntryInfo] = ((value == 1728) ? null : PdfInteger.Create(value));
		}
	}

	/// <summary>
	/// 0 means the row count is unknown, and Open then takes it from the parent stream's Height
	/// entry.
	/// </summary>
	public int Rows
	{
		get
		{
			return DecodeParms.GetValue<PdfInteger>(RowsEntryInfo)?.Value ?? 0;
		}
		set
		{
			if (value < 0)
			{
				throw new ArgumentOutOfRangeException("value", value, "Argument is less than zero.");
			}
			GetEditableDecodeParms()[RowsEntryInfo] = ((value == 0) ? null : PdfInteger.Create(value));
		}
	}

	/// <summary>
	/// Unlike the other flags this defaults to true, so the setter stores only an explicit false.
	/// </summary>
	public bool EndOfBlock
	{
		get
		{
			return DecodeParms.GetValue<PdfBoolean>(EndOfBlockEntryInfo)?.Value ?? true;
		}
		set
		{
			GetEditableDecodeParms()[EndOfBlockEntryInfo] = (value ? null : PdfBoolean.False);
		}
	}

	public bool BlackIs1
	{
		get
		{
			return DecodeParms.GetValue<PdfBoolean>(BlackIs1EntryInfo)?.Value ?? false;
		}
		set
		{
			GetEditableDecodeParms()[BlackIs1EntryInfo] = PdfBoolean.CreateTrueOrNull(value);
		}
	}

	/// <summary>
	/// Setting it needs EndOfLine true and K not negative, checked against their current values, so
	/// set those two entries first.
	/// </summary>
	public int DamagedRowsBeforeError
	{
		get
		{
			return DecodeParms.GetValue<PdfInteger>(DamagedRowsBeforeErrorEntryInfo)?.Value ?? 0;
		}
		set
		{
			if (value < 0)
			{
				throw new ArgumentOutOfRangeException("value", value, "Argument is less than zero.");
			}
			if (!EndOfLine || K < 0)
			{
				throw new InvalidOperationException("EndOfLine entry is false or K entry is negative.");
			}
			GetEditableDecodeParms()[DamagedRowsBeforeErrorEntryInfo] = ((value == 0) ? null : PdfInteger.Create(value));
		}
	}

	internal PdfCCITTFaxDecodeFilter(PdfFilterCollection parent, int index)
		: base(parent, index)
	{
	}

	internal override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream)
	{
		// The cast needs the Height entry to be present as an integer. This lookup runs before the
		// mode check, so it happens in every mode.
		int rowCount = Rows;
		if (rowCount <= 0)
		{
			rowCount = ((PdfInteger)parentStream.Dictionary[PdfImage.HeightEntryInfo]).Value;
		}
		// Write throws; any mode other than Read or Write returns null.
		if (mode != PdfStreamDataMode.Read)
		{
			if (mode == PdfStreamDataMode.Write)
			{
				throw CreateOpenNotSupportedException(mode);
			}
			return null;
		}
		if (!CanOpenRead())
		{
			throw CreateOpenNotSupportedException(mode);
		}
		// The parameters are copied into the Decoder now, so later edits to DecodeParms don't
		// affect a stream that is already open.
		return new ReadOnlyStream(baseStream, new Decoder(K, Columns, rowCount, BlackIs1));
	}

	internal override bool CanOpen(PdfStreamDataMode mode)
	{
		if (mode == PdfStreamDataMode.Read)
		{
			return CanOpenRead();
		}
		return false;
	}

	/// <summary>
	/// Removes each entry whose value equals the default its getter would return anyway, then
	/// defers to the base implementation.
	/// </summary>
	internal override bool OptimizeDecodeParms()
	{
		PdfDictionary decodeParms = DecodeParms;
		if (decodeParms == null || decodeParms.Count == 0)
		{
			return true;
		}
		PdfDictionary editableDecodeParms = null;
		if (decodeParms.GetValue<PdfInteger>(KEntryInfo)?.Value == 0)
		{
			editableDecodeParms = GetEditableDecodeParms(ref editableDecodeParms);
			editableDecodeParms[KEntryInfo] = null;
		}
		// The lifted negation is true only for an explicit false, so a missing entry or a true one
		// is left in place.
		if (!decodeParms.GetValue<PdfBoolean>(EndOfLineEntryInfo)?.Value == true)
		{
			editableDecodeParms = GetEditableDecodeParms(ref editableDecodeParms);
			editableDecodeParms[EndOfLineEntryInfo] = null;
		}
		if (!decodeParms.GetValue<PdfBoolean>(EncodedByteAlignEntryInfo)?.Value == true)
		{
			editableDecodeParms = GetEditableDecodeParms(ref editableDecodeParms);
			editableDecodeParms[EncodedByteAlignEntryInfo] = null;
		}
		if (decodeParms.GetValue<PdfInteger>(ColumnsEntryInfo)?.Value == 1728)
		{
			editableDecodeParms = GetEditableDecodeParms(ref editableDecodeParms);
			editableDecodeParms[ColumnsEntryInfo] = null;
		}
		if (decodeParms.GetValue<PdfInteger>(RowsEntryInfo)?.Value == 0)
		{
			editableDecodeParms = GetEditableDecodeParms(ref editableDecodeParms);
			editableDecodeParms[RowsEntryInfo] = null;
		}
		// EndOfBlock is removed only when it is explicitly true, which is its default.
		if (decodeParms.GetValue<PdfBoolean>(EndOfBlockEntryInfo)?.Value ?? false)
		{
			editableDecodeParms = GetEditableDecodeParms(ref editableDecodeParms);
			editableDecodeParms[EndOfBlockEntryInfo] = null;
		}
		if (!decodeParms.GetValue<PdfBoolean>(BlackIs1EntryInfo)?.Value == true)
		{
			editableDecodeParms = GetEditableDecodeParms(ref editableDecodeParms);
			editableDecodeParms[BlackIs1EntryInfo] = null;
		}
		if (decodeParms.GetValue<PdfInteger>(DamagedRowsBeforeErrorEntryInfo)?.Value == 0)
		{
			GetEditableDecodeParms(ref editableDecodeParms)[DamagedRowsBeforeErrorEntryInfo] = null;
		}
		return base.OptimizeDecodeParms();
	}

	/// <summary>
	/// Positive K, meaning mixed one- and two-dimensional coding, can't be read.
	/// </summary>
	private bool CanOpenRead()
	{
		return K <= 0;
	}
}
