using System.IO;
using System.Text;

namespace RalsaLin.Vba
{
    // Used by the VBA records and the PROJECT stream writer.
    internal static class VbaTextExtensions
    {
        // Reads the next two bytes and moves back, so the record that starts with them can be
        // chosen before it is read.
        public static ushort PeekUInt16(this BinaryReader reader)
        {
            ushort value = reader.ReadUInt16();
            reader.BaseStream.Seek(-2, SeekOrigin.Current);
            return value;
        }

        // A GUID as its 16 bytes in the order of Guid(byte[]).
        public static System.Guid ReadGuid(this BinaryReader reader) => new System.Guid(reader.ReadBytes(16));

        // A size prefix has been read already; null encoding means the project's code page,
        // taken here as the platform default.
        public static string ReadString(this BinaryReader reader, uint size, Encoding encoding = null) =>
            (encoding ?? Encoding.Default).GetString(reader.ReadBytes((int)size));

        // A null value is left out unless forceWrite, which writes it as empty.
        public static void WriteString(this BinaryWriter writer, string value, Encoding encoding = null, bool includeSize = true, bool forceWrite = false)
        {
            if (value == null && !forceWrite)
                return;
            var bytes = (encoding ?? Encoding.Default).GetBytes(value ?? string.Empty);
            if (includeSize)
                writer.Write((uint)bytes.Length);
            writer.Write(bytes);
        }

        // One "key=value" line of the PROJECT stream; null values are left out.
        public static void WriteKeyValue(this TextWriter writer, string key, object value, bool quote = false)
        {
            if (value == null)
                return;
            writer.WriteLine(quote ? key + "=\"" + value + "\"" : key + "=" + value);
        }
    }
}
