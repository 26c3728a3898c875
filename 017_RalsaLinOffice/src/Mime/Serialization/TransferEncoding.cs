/*
 * Base class for content-transfer-encoding codecs. The overloads with a length or a boundary wrap
 * the input in a LengthReader or BoundaryReader first. Because those wrappers are made with
 * leaveOpen true, the caller's input stays usable afterwards. The static helpers map header text
 * to TransferEncodingType and map types to codec instances.
 */
using System;
using System.IO;
using RalsaLin.Office.Mime.Serialization.TransferEncodings;

namespace RalsaLin.Office.Mime.Serialization  {
	internal abstract class TransferEncoding {
		public abstract TransferEncodingType EncodingType { get; }
		public abstract void Decode(Reader input, Stream output);
		public abstract int Encode(Reader input, Stream output);

		public void Decode(Reader input, Stream output, int length)
		{
			using (var lr = new LengthReader(input, true, length))
				Decode(lr, output);
		}
		public void Decode(Reader input, Stream output, string boundary)
		{
			// isEntityBoundary is false here, so decoding stops at the first full boundary match
			// whatever character follows it.
			using (var br = new BoundaryReader(input, true, boundary, false))
				Decode(br, output);
		}

		public int Encode(Reader input, Stream output, int length)
		{
			using (var lr = new LengthReader(input, true, length))
				return Encode(lr, output);
		}

		public static TransferEncodingType ParseEncodingType(string value)
		{
			// Matching ignores case. Any value not listed becomes Unknown, and a null value
			// throws.
			switch (value.ToUpperInvariant())
			{
				case "BASE64":
					return TransferEncodingType.Base64;
				case "QUOTED-PRINTABLE":
					return TransferEncodingType.QuotedPrintable;
				case "7BIT":
					return TransferEncodingType.SevenBit;
				case "8BIT":
					return TransferEncodingType.EightBit;
				case "BINARY":
					return TransferEncodingType.Binary;
				default:
					return TransferEncodingType.Unknown;
			}
		}

		public static string FormatEncodingType(TransferEncodingType value)
		{
			switch (value)
			{
				case TransferEncodingType.Base64:
					return "base64";
				case TransferEncodingType.QuotedPrintable:
					return "quoted-printable";
				case TransferEncodingType.SevenBit:
					return "7bit";
				case TransferEncodingType.EightBit:
					return "8bit";
				case TransferEncodingType.Binary:
					return "binary";
				// Unknown has no text form, so formatting it throws NotSupportedException.
				default :
					throw new NotSupportedException();
			}
		}

		public static TransferEncoding GetEncoding(string encodingType)
		{
			return GetEncoding(ParseEncodingType(encodingType));
		}

		public static TransferEncoding GetEncoding(TransferEncodingType encodingType)
		{
			switch (encodingType)
			{
				case TransferEncodingType.Base64:
					return new Base64();
				case TransferEncodingType.QuotedPrintable:
					return new QuotedPrintable();
				case TransferEncodingType.SevenBit:
					return new SevenBit(false);
				case TransferEncodingType.EightBit:
					return new EightBit();
				// Binary, Unknown and any other unlisted type all get the Binary codec.
				default :
					return new Binary();
			}
		}
	}
}
