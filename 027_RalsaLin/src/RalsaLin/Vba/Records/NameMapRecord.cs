using RalsaLin.Document.Extensions;
using System;
using System.Buffers;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Vba.Records
{
    /// <summary>
    /// Pair of zero-terminated names, the first in the default code page, as the dir stream's module
    /// names, ending in one zero byte and the second as UTF-16 ending in two.
    /// </summary>
    [DebuggerDisplay("ModuleName = {" + nameof(ModuleName) + "}, ModuleNameUnicode = {" + nameof(ModuleNameUnicode) + "}")]
    class NameMapRecord : BaseVbaObject<NameMapRecord>
    {
        public String ModuleName { get; set; }
        public String ModuleNameUnicode { get; set; }

        public NameMapRecord()
        {
        }

        public NameMapRecord(string moduleName, string moduleNameUnicode)
        {
            ModuleName = moduleName;
            ModuleNameUnicode = moduleNameUnicode;
        }

        /// <summary>
        /// Reads byte by byte into a rented buffer of at least 4096 bytes. The finally block
        /// returns the buffer even if a read throws.
        /// </summary>
        public override void Read(BinaryReader reader)
        {
            var buffer = ArrayPool<byte>.Shared.Rent(4096);
            try
            {
                int index = 0;
                byte ReadToBuffer() => buffer[index++] = reader.ReadByte();

                while (ReadToBuffer() != 0) ;
                // index also counts the zero byte that ended the loop, so index - 1 leaves that
                // terminator out of the name.
                ModuleName = System.Text.Encoding.Default.GetString(buffer, 0, index - 1);

                // Reuses the buffer from the start. The non-short-circuit | in the next loop reads
                // both bytes of every UTF-16 unit on each pass, so the loop stops only on an
                // aligned pair of zeros.
                index = 0;
                while (ReadToBuffer() != 0 | ReadToBuffer() != 0) ;
                // For "A", the bytes 41 00 00 00 take two passes and leave index at 4, and index -
                // 2 decodes the first two bytes.
                ModuleNameUnicode = System.Text.Encoding.Unicode.GetString(buffer, 0, index - 2);
            }
            finally
            {
                ArrayPool<byte>.Shared.Return(buffer);
            }
        }

        public override void Write(BinaryWriter writer)
        {
            writer.WriteString(ModuleName, System.Text.Encoding.Default, false);
            writer.Write((byte)0);

            writer.WriteString(ModuleNameUnicode, System.Text.Encoding.Unicode, false);
            writer.Write((ushort)0);
        }
    }
}
