using System;
using System.IO;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;

namespace RalsaLin.Pdf.Filters
{
	internal sealed class PdfASCII85DecodeFilter : PdfFilter
	{
		private sealed class Encoder : IEncoder
		{
			// a common buffer size
			private const int inputBufferSize = 4;
			// the size of the output buffer: each byte block is encoded as 5 characters
			private const int outputBufferSize = 5;

			public void Encode(Stream inputStream, Stream outputStream)
			{
				var inputBuffer = new byte[inputBufferSize];
				int numberOfChars;
				while ((numberOfChars = inputStream.Read(inputBuffer, 0, inputBufferSize)) > 0)
				{
					int read;
					while (numberOfChars < inputBufferSize && (read = inputStream.Read(inputBuffer, numberOfChars, inputBufferSize - numberOfChars)) > 0)
						numberOfChars += read;
					EncodeBuffer(inputBuffer, numberOfChars, outputStream);
				}
				// writing EOD
				outputStream.Write(Decoder.EOD, 0, Decoder.EOD.Length);
			}

			private static void EncodeBuffer(byte[] inputBuffer, int inputBufferCount, Stream outputStream)
			{
				// A short final block is zero-padded so it can be encoded as a full 32-bit value.
				if (inputBufferCount < inputBufferSize)
				{
					for (int i = inputBufferCount; i < inputBufferSize; i++)
						inputBuffer[i] = 0x00;
				}
				// computing number encoded in all four bytes
				uint value = (((uint)inputBuffer[0]) << 24) +
					(((uint)inputBuffer[1]) << 16) +
					(((uint)inputBuffer[2]) << 8) +
					inputBuffer[3];
				// full block of zeroes
				if (value == 0x00 && inputBufferCount == 4)
				{
					// writing encoded 'z' char
					outputStream.Write(new byte[] { (byte)'z' }, 0, 1);
					return;
				}
				// performing conversions and writing the output characters
				byte[] outputBuffer = new byte[outputBufferSize];
				// Base-85 digits go from the least significant at the end; each is offset from
				// '!', so 0 encodes as "!!!!!".
				outputBuffer[4] = (byte)(value % 85U + (uint)'!');
				value /= 85;
				outputBuffer[3] = (byte)(value % 85U + (uint)'!');
				value /= 85;
				outputBuffer[2] = (byte)(value % 85U + (uint)'!');
				value /= 85;
				outputBuffer[1] = (byte)(value % 85U + (uint)'!');
				value /= 85;
				outputBuffer[0] = (byte)(value + (uint)'!');
				// last encoded characters does not consider zero padding
				outputStream.Write(outputBuffer, 0, inputBufferCount + 1);
			}
		}

		private sealed class Decoder : IDecoder
		{

			// the size of the input buffer: each byte block is encoded as 5 characters
			private const int inputBufferSize = 5;
			// a common buffer size
			private const int outputBufferSize = 4;

			public void Decode(Stream inputStream, Stream outputStream)
			{
				byte[] inputBuffer = new byte[inputBufferSize];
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
					// end of data sequence character
					if (@byte == EOD[eodPosition])
					{
						if (++eodPosition == EOD.Length)
						{
							// A final group of a single character cannot hold a whole byte.
							if (inputBufferCount == 1)
								throw new InvalidPdfFilterEncodedDataException("The sequence of bytes contains illegal character.", 0x21);

							if (inputBufferCount > 1)
							{
								// padding the shorter final block (with length below 5)
								for (int j = inputBufferCount; j < inputBufferSize; j++)
									inputBuffer[j] = 0xFF;
								DecodeBuffer(inputBuffer, inputBufferCount, outputStream);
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
					// current character must be in range from '!' to 'u' (common case)
					if ((@byte >= 0x21) && (@byte <= 0x75))
					{
						inputBuffer[inputBufferCount++] = @byte;
					}
					// current character is 'z'
					else if (@byte == 0x7a)
					{
						// 'z' character must not occur at the middle of block
						if (inputBufferCount > 0)
						{
							throw new InvalidPdfFilterEncodedDataException("The sequence of bytes contains illegal character.", 0x21);
						}
						// writing four zero bytes
						for (int j = 0; j < outputBufferSize; j++)
						{
							outputStream.WriteByte(0x00);
						}
					}
					// character is not in range nor is 'z'
					else
					{
						throw new InvalidPdfFilterEncodedDataException("The sequence of bytes contains illegal character.", 0x21);
					}
					// buffer is full
					if (inputBufferCount == inputBufferSize)
					{
						DecodeBuffer(inputBuffer, inputBufferCount, outputStream);
						inputBufferCount = 0;
					}
				}
			}

			private static void DecodeBuffer(byte[] inputBuffer, int inputBufferCount, Stream outputStream)
			{
				// calculating output buffer size
				byte[] outputBuffer = new byte[outputBufferSize];
				// performing conversion and writing result (with respect to parsed chars count)
				uint value = (uint)((inputBuffer[0] - '!') * 52200625 +
					(inputBuffer[1] - '!') * 614125 +
					(inputBuffer[2] - '!') * 7225 +
					(inputBuffer[3] - '!') * 85 +
					(inputBuffer[4] - '!'));
				outputBuffer[0] = (byte)(value >> 24);
				outputBuffer[1] = (byte)(value >> 16);
				outputBuffer[2] = (byte)(value >> 8);
				outputBuffer[3] = (byte)value;
				// the number of decoded bytes does not consider zero padding
				outputStream.Write(outputBuffer, 0, inputBufferCount - 1);
			}

			internal static readonly byte[] EOD = { (byte)'~', (byte)'>' };
		}

		public override PdfFilterType FilterType => PdfFilterType.ASCII85Decode;

		internal PdfASCII85DecodeFilter(PdfFilterCollection parent, int index)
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
