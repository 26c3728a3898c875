using System;
using System.IO;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;

namespace RalsaLin.Pdf.Filters
{
	internal sealed class PdfASCIIHexDecodeFilter : PdfFilter
	{
		private sealed class Encoder : IEncoder
		{
			public void Encode(Stream inputStream, Stream outputStream)
			{
				int i;
				while ((i = inputStream.ReadByte()) != -1)
				{
					var @byte = (byte)i;
					// Each byte becomes two uppercase hex digits, high nibble first.
					outputStream.WriteByte(PdfCharInfo.ToSingleHex(@byte >> 4, true));
					outputStream.WriteByte(PdfCharInfo.ToSingleHex(@byte & 0x0f, true));
				}
				// writing EOD
				outputStream.Write(Decoder.EOD, 0, Decoder.EOD.Length);
			}
		}

		private sealed class Decoder : IDecoder
		{
			private const int inputBufferSize = 2;
			/// <summary>
			/// The decoder stops at '&gt;', and white space between digits is ignored.
			/// </summary>
			internal static readonly byte[] EOD = { (byte)'>' };

			public void Decode(Stream inputStream, Stream outputStream)
			{
				var inputBuffer = new byte[inputBufferSize];

				// buffer of input chars (result of the current one-byte chunk parsing)
				int inputBufferCount = 0;

				// position in end of data sequence
				int eodPosition = 0;

				int i;
				while ((i = inputStream.ReadByte()) != -1)
				{
					var @byte = (byte)i;
					// end of data sign
					if (eodPosition == EOD.Length)
					{
						break;
					}
					// skip white spaces
					if (PdfCharInfo.IsWhiteSpace(@byte))
					{
						continue;
					}
					if (@byte == EOD[eodPosition])
					{
						// end of data sign completed
						if (++eodPosition == EOD.Length)
						{
							// padding the missing corresponding zero
							if (inputBufferCount > 0)
							{
								// zero pad for shorter final block (with length below 2)
								for (int j = inputBufferCount; j < inputBufferSize; j++)
									inputBuffer[j] = 0x30; // '0'
								DecodeBuffer(inputBuffer, outputStream);
								inputBufferCount = 0;
							}
						}
						continue;
					}
					// whether EOD is about to be totally parsed
					if (eodPosition > 0)
					{
						throw new InvalidPdfFilterEncodedDataException("The sequence of bytes contains illegal character.", 0x21);
					}
					// Characters are not checked until their pair is decoded, so a bad digit is
					// reported only when its pair is complete.
					inputBuffer[inputBufferCount++] = @byte;
					// the buffer is full
					if (inputBufferCount == inputBufferSize)
					{
						DecodeBuffer(inputBuffer, outputStream);
						inputBufferCount = 0;
					}
				}
			}

			// converts a pair of data chars (encoded hex representations) to one byte and writes it to output stream
			private static void DecodeBuffer(byte[] inputBuffer, Stream outputStream)
			{
				// Non-hex characters are rejected with code 0x20, unlike the 0x21 used for a
				// misplaced end marker.
				if (!PdfCharInfo.TryFromSingleHex(inputBuffer[0], out int chunkHi))
				{
					throw new InvalidPdfFilterEncodedDataException("The sequence of bytes contains illegal character.", 0x20);
				}
				if (!PdfCharInfo.TryFromSingleHex(inputBuffer[1], out int chunkLo))
				{
					throw new InvalidPdfFilterEncodedDataException("The sequence of bytes contains illegal character.", 0x20);
				}
				// outputs the result of [hi,lo]-chunk merge conversion (also considering eventual zero filling)
				outputStream.WriteByte((byte)(chunkHi * 0x10 + chunkLo));
			}
		}

		public override PdfFilterType FilterType => PdfFilterType.ASCIIHexDecode;

		internal PdfASCIIHexDecodeFilter(PdfFilterCollection parent, int index)
			: base(parent, index)
		{ }

		internal override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream)
		{
			switch (mode)
			{
				case PdfStreamDataMode.Read:
					return new ReadOnlyStream(baseStream,
						new Decoder());
				case PdfStreamDataMode.Write:
					return new WriteOnlyStream(baseStream,
						new Encoder());
				default:
					return null;
			}
		}

		internal override bool CanOpen(PdfStreamDataMode mode)
		{
			// The filter can both encode and decode.
			return true;
		}
	}
}
