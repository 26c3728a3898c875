/*
 * Encodes and decodes PDF run-length data. Each record starts with a length byte: 0 to 127 is
 * followed by that many plus one literal bytes, 129 to 255 by one byte repeated 257 minus the
 * length times, and 128 marks the end of data. Open gives a ReadOnlyStream with the Decoder for
 * Read, a WriteOnlyStream with the Encoder for Write, and null otherwise.
 */
using System.IO;
using RalsaLin.Pdf.Objects;


namespace RalsaLin.Pdf.Filters;

internal sealed class PdfRunLengthDecodeFilter : PdfFilter
{
	private sealed class Encoder : IEncoder
	{
		private const int inputWindowSize = 128;

		private readonly byte[] inputWindow = new byte[128];

		private int inputWindowCount;

		public void Encode(Stream inputStream, Stream outputStream)
		{
			inputWindowCount = 0;
			int value = 0;
			while ((value = inputStream.ReadByte()) != -1)
			{
				byte current = (byte)value;
				// A window of two or more bytes counts as a run when its last two bytes match. It
				// is flushed when it reaches 128 bytes, when a run meets a different byte, or when
				// a literal meets a repeat of its last byte. For input AAAB the run AAA is written
				// as 254, A, then B is written as 0, B, and finally 128.
				if (inputWindowCount > 1)
				{
					byte last = inputWindow[inputWindowCount - 1];
					if (inputWindowCount == inputWindowSize || (IsInputWindowInCopyState() && last != current) || (!IsInputWindowInCopyState() && last == current))
					{
						EncodeInputWindow(outputStream);
						inputWindowCount = 0;
					}
				}
				inputWindow[inputWindowCount++] = current;
			}
			if (inputWindowCount > 0)
			{
				EncodeInputWindow(outputStream);
				inputWindowCount = 0;
			}
			outputStream.Write(Decoder.EOD, 0, Decoder.EOD.Length);
		}

		private void EncodeInputWindow(Stream outputStream)
		{
			if (IsInputWindowInCopyState())
			{
				// A run of n bytes writes 257 - n, so 128 copies give 129.
				outputStream.WriteByte((byte)(257 - inputWindowCount));
				outputStream.WriteByte(inputWindow[inputWindowCount - 1]);
			}
			else
			{
				// A literal of n bytes writes n - 1 followed by the bytes themselves.
				outputStream.WriteByte((byte)(inputWindowCount - 1));
				outputStream.Write(inputWindow, 0, inputWindowCount);
			}
		}

		private bool IsInputWindowInCopyState()
		{
			if (inputWindowCount < 2)
			{
				return false;
			}
			return inputWindow[inputWindowCount - 1] == inputWindow[inputWindowCount - 2];
		}
	}

	private sealed class Decoder : IDecoder
	{
		internal static readonly byte[] EOD = new byte[1] { 128 };

		private const int inputWindowSize = 129;

		private readonly byte[] inputWindow = new byte[129];

		private int inputWindowCount;

		public void Decode(Stream inputStream, Stream outputStream)
		{
			inputWindowCount = 0;
			int eodIndex = 0;
			int value;
			while ((value = inputStream.ReadByte()) != -1)
			{
				byte current = (byte)value;
				if (eodIndex == EOD.Length)
				{
					break;
				}
				// A 128 at the start of a record ends decoding; the same value inside a record is
				// data.
				if (current == EOD[eodIndex] && inputWindowCount == 0)
				{
					eodIndex++;
					break;
				}
				inputWindow[inputWindowCount++] = current;
				// Once the window holds a whole record, sized from its length byte, that record is
				// decoded. A record cut short by the end of input is not written.
				if (inputWindowCount == GetInputWindowSize())
				{
					DecodeInputWindow(outputStream);
					inputWindowCount = 0;
				}
			}
		}

		private int GetInputWindowSize()
		{
			if (inputWindowCount == 0)
			{
				return inputWindowSize;
			}
			byte length = inputWindow[0];
			if (length < 128)
			{
				// The record is the length byte plus length + 1 literal bytes, so a length of 2
				// makes a 4-byte record.
				return length + 1 + 1;
			}
			if (length > 128)
			{
				return 2;
			}
			return inputWindowSize;
		}

		private void DecodeInputWindow(Stream outputStream)
		{
			byte length = inputWindow[0];
			if (length < 128)
			{
				int count = length + 1;
				outputStream.Write(inputWindow, 1, count);
				return;
			}
			if (length > 128)
			{
				// A length of 254 repeats the byte 3 times.
				int count = 257 - length;
				byte repeated = inputWindow[1];
				for (int i = 0; i < count; i++)
				{
					outputStream.WriteByte(repeated);
				}
			}
		}
	}

	public override PdfFilterType FilterType => PdfFilterType.RunLengthDecode;

	internal PdfRunLengthDecodeFilter(PdfFilterCollection parent, int index)
		: base(parent, index)
	{
	}

	internal override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream)
	{
		return mode switch
		{
			PdfStreamDataMode.Read => new ReadOnlyStream(baseStream, new Decoder()), 
			PdfStreamDataMode.Write => new WriteOnlyStream(baseStream, new Encoder()), 
			_ => null, 
		};
	}

	internal override bool CanOpen(PdfStreamDataMode mode)
	{
		return true;
	}
}
