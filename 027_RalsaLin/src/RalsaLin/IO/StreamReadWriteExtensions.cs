/*
 * Reads and writes big-endian integers and byte strings on a Stream one byte at a time, plus UTF-8
 * strings written without a byte-order mark. In byte strings each byte maps to the char with the
 * same code (0-255), and back again when writing.
 */
using System;
using System.IO;
using System.Text;

namespace RalsaLin.IO
{
	// Internal stream big-endian and string extensions
	internal static class StreamReadWriteExtensions
	{
		#region BigEndian UInt16

		private static readonly Encoding utf8Encoding = new UTF8Encoding(false);

		private static int ReadNextByte(this Stream stream)
		{
			return stream.ReadByte();
		}

		/// <summary>
		/// High byte first: bytes 0x12, 0x34 give 0x1234.
		/// </summary>
		public static ushort ReadUInt16BE(this Stream stream)
		{
			return (ushort)(stream.ReadNextByte() << 8
							| stream.ReadNextByte());
		}

		#endregion

		#region BigEndian UInt16

		public static void WriteUInt16BE(this Stream stream, ushort value)
		{
			stream.WriteByte((byte)(value >> 8));
			stream.WriteByte((byte)value);
		}

		#endregion

		#region BigEndian Int32

		public static int ReadInt32BE(this Stream stream)
		{
			// Bytes 0x00, 0x00, 0x01, 0x02 give 258.
			return stream.ReadNextByte() << 24
				   | stream.ReadNextByte() << 16
				   | stream.ReadNextByte() << 8
				   | stream.ReadNextByte();
		}

		#endregion

		#region BigEndian Int32

		public static void WriteInt32BE(this Stream stream, int value)
		{
			stream.WriteByte((byte)(value >> 24));
			stream.WriteByte((byte)(value >> 16));
			stream.WriteByte((byte)(value >> 8));
			stream.WriteByte((byte)value);
		}

		#endregion

		#region BigEndian UInt32

		public static uint ReadUInt32BE(this Stream stream)
		{
			return (uint)(stream.ReadNextByte() << 24
						  | stream.ReadNextByte() << 16
						  | stream.ReadNextByte() << 8
						  | stream.ReadNextByte());
		}

		#endregion

		#region BigEndian UInt32

		public static void WriteUInt32BE(this Stream stream, uint value)
		{
			stream.WriteByte((byte)(value >> 24));
			stream.WriteByte((byte)(value >> 16));
			stream.WriteByte((byte)(value >> 8));
			stream.WriteByte((byte)value);
		}

		#endregion

		#region BigEndian Int64

		public static long ReadInt64BE(this Stream stream)
		{
			// Reads two 32-bit halves. The high half is shifted into the upper 32 bits, and the
			// low half is cast through uint so it is not sign-extended when the two are combined.
			return
				(long)(stream.ReadNextByte() << 24
					| stream.ReadNextByte() << 16
					| stream.ReadNextByte() << 8
					| stream.ReadNextByte()) << 32
				| (uint)(stream.ReadNextByte() << 24
					| stream.ReadNextByte() << 16
					| stream.ReadNextByte() << 8
					| stream.ReadNextByte());
		}

		#endregion

		#region Byte String

		/// <summary>
		/// Compares bytes with the chars of value in order; a mismatch, or a stream that ends before
		/// all of value, returns false with the stream just past the last byte read. When
		/// isNullTerminated, a zero byte must follow.
		/// </summary>
		public static bool ReadByteString(this Stream stream, string value, bool isNullTerminated = false)
		{
			var charCount = 0;
			int readByte;
			while (charCount < value.Length && (readByte = stream.ReadByte()) >= 0)
			{
				if (readByte != value[charCount])
				{
					return false;
				}
				charCount++;
			}
			// With isNullTerminated, one more byte is consumed after a full match and must be
			// zero.
			return charCount == value.Length && (!isNullTerminated || stream.ReadByte() == 0);
		}

		#endregion

		#region Byte String Null Terminated

		public static string ReadByteStringNullTerminated(this Stream stream)
		{
			StringBuilder sb = StringBuilderCache.Acquire();
			int readByte;
			// Stops at a zero byte, which is consumed but not appended, or at end of stream.
			while ((readByte = stream.ReadByte()) > 0)
			{
				sb.Append((char)readByte);
			}
			return StringBuilderCache.ReleaseAndToString(sb);
		}

		#endregion

		#region Byte String

		public static string ReadByteString(this Stream stream, int length)
		{
			var chars = new char[length];
			for (var i = 0; i < length; i++)
			{
				chars[i] = (char)stream.ReadByte();
			}
			return new string(chars);
		}

		#endregion

		#region Byte String

		/// <summary>
		/// Reads everything up to the end of the stream, zero bytes included.
		/// </summary>
		public static string ReadByteString(this Stream stream)
		{
			StringBuilder sb = StringBuilderCache.Acquire();
			int readByte;
			while ((readByte = stream.ReadByte()) >= 0)
			{
				sb.Append((char)readByte);
			}
			return StringBuilderCache.ReleaseAndToString(sb);
		}

		#endregion

		#region Byte String

		public static void WriteByteString(this Stream stream, string value)
		{
			// Convert.ToByte throws OverflowException for any char above 255, so only chars 0-255
			// can be written.
			WriteByteArray(stream, Array.ConvertAll(value.ToCharArray(), c => Convert.ToByte(c)));
		}

		#endregion

		#region UTF8 String

		/// <summary>
		/// The bytes are filled through ReadByteArray; if the stream ends early, the rest of the
		/// buffer stays zero and decodes as NUL chars.
		/// </summary>
		public static string ReadUTF8String(this Stream stream, int length)
		{
			var buffer = new byte[length];
			ReadByteArray(stream, buffer);
			return utf8Encoding.GetString(buffer);
		}

		public static string ReadUTF8String(this Stream stream)
		{
			using (var ms = new MemoryStream())
			{
				stream.CopyTo(ms);
				// Decoding straight from GetBuffer, limited to Length, avoids the extra copy that
				// ToArray would make.
				return utf8Encoding.GetString(ms.GetBuffer(), 0, (int)ms.Length);
			}
		}

		#endregion

		#region UTF8 String

		public static void WriteUTF8String(this Stream stream, string value)
		{
			WriteByteArray(stream, utf8Encoding.GetBytes(value));
		}

		#endregion

		#region byte[]

		public static int ReadByteArray(this Stream stream, byte[] buffer)
		{
			return ReadByteArray(stream, buffer, 0, buffer.Length);
		}

		public static void WriteByteArray(this Stream stream, byte[] buffer)
		{
			stream.Write(buffer, 0, buffer.Length);
		}

		#endregion

		/// <summary>
		/// Repeats Read until count bytes arrive or a read returns 0, and returns the number read;
		/// asking for 10 bytes from a stream with 6 left returns 6.
		/// </summary>
		public static int ReadByteArray(this Stream stream, byte[] buffer, int offset, int count)
		{
			var originalCount = count;
			int readCount;

			do
			{
				readCount = stream.Read(buffer, offset, count);
				offset += readCount;
				count -= readCount;
			} while (readCount > 0 && count > 0);

			return originalCount - count;
		}
	}
}
