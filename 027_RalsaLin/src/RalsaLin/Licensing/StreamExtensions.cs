/*
 * Stream helpers for booleans, byte arrays and UTF-8 strings, where each array or string carries a
 * single-byte length prefix. SignatureVerifier uses ReadArray to unpack the public key's
 * coordinates.
 */
using System;
using System.IO;
using System.Text;


namespace RalsaLin.Licensing
{
    static class StreamExtensions
    {
        private static readonly Encoding encoding = Encoding.UTF8;
    
        public static void WriteBoolean(this Stream stream, bool value)
        {
            stream.WriteByte(value ? (byte) 1 : (byte) 0);
        }

        /// <summary>
        /// Any nonzero byte reads as true, and the end of the stream throws rather than returning
        /// false.
        /// </summary>
        public static bool ReadBoolean(this Stream stream)
        {
            var value = stream.ReadByte();

            switch (value)
            {
                case -1:
                    throw new EndOfStreamException();
                case 0:
                    return false;
                default:
                    return true;
            }
        }

        public static void WriteArray(this Stream stream, byte[] array)
        {
            // Null and empty arrays are both written as the single byte 0. The one-byte prefix
            // caps arrays at 255 bytes.
            var length = array?.Length ?? 0;

            if (length > 255)
            {
                throw new ArgumentOutOfRangeException(nameof(array));
            }

            stream.WriteByte((byte) length);
            if (length > 0)
            {
                stream.Write(array, 0, length);
            }
        }

        public static byte[] ReadArray(this Stream stream)
        {
            var length = stream.ReadByte();

            if (length < 0)
            {
                throw new EndOfStreamException();
            }

            // Returns an empty array, never null, for a zero length.
            if (length == 0)
            {
                return new byte[0];
            }

            byte[] array;

            array = new byte[length];
            stream.Read(array, 0, array.Length);

            return array;
        }

        public static void WriteString(this Stream stream, string value)
        {
            WriteArray(stream, string.IsNullOrEmpty(value) ? null : encoding.GetBytes(value));
        }

        /// <summary>
        /// ReadArray never returns null, so a string written as null or empty reads back as an
        /// empty string.
        /// </summary>
        public static string ReadString(this Stream stream)
        {
            var array = ReadArray(stream);
            return array == null ? null : encoding.GetString(array);
        }
    }
}
