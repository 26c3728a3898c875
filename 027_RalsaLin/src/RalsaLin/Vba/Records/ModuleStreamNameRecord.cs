/*
 * Holds a variable-length record with Id 0x001A that carries a module's stream name twice. It
 * holds a size-prefixed string with no encoding given, then a reserved 16-bit value that must be
 * 0x0032, then a size-prefixed UTF-16 copy. The layout matches ModuleDocStringRecord except for
 * the Id and the reserved constant.
 */
using RalsaLin.Document.Validation;
using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.Document.Extensions;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("StreamName = {" + nameof(StreamName) + "}, StreamNameUnicode = {" + nameof(StreamNameUnicode) + "}")]
    class ModuleStreamNameRecord : BaseIdRecord<ModuleStreamNameRecord>
    {
        public String StreamName { get; set; }
        public String StreamNameUnicode { get; set; }

        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal(nameof(Id), 0x001A);
        static readonly Validator<ushort>.Equal reservedValidator = new Validator<ushort>.Equal("Reserved", 0x0032);

        public ModuleStreamNameRecord() : base(idValidator)
        {
        }

        public static ModuleStreamNameRecord CreateEmpty()
        {
            return new ModuleStreamNameRecord
            {
                Id = idValidator.Value,
                StreamName = String.Empty,
                StreamNameUnicode = String.Empty
            };
        }

        protected override void ReadInternal(BinaryReader reader)
        {
            var streamNameSize = reader.ReadUInt32();
            StreamName = reader.ReadString(streamNameSize);

            // The reserved value sits between the two strings and is checked, then discarded.
            // WriteInternal writes 0x0032 in the same place, so on the next read the UTF-16 size
            // is found at the same position.
            var reserved = reader.ReadUInt16();
            reserved.Validate(reservedValidator);

            var streamNameUnicodeSize = reader.ReadUInt32();
            StreamNameUnicode = reader.ReadString(streamNameUnicodeSize, System.Text.Encoding.Unicode);
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.WriteString(StreamName, null, true);
            writer.Write(reservedValidator.Value);
            writer.WriteString(StreamNameUnicode, System.Text.Encoding.Unicode, true);
        }
    }
}
