/*
 * Holds a variable-length record with Id 0x001C that carries a module's doc string twice. It holds
 * a size-prefixed string with no encoding given, then a reserved 16-bit value that must be 0x0048,
 * then a size-prefixed UTF-16 copy. There is no fixed Size field, because each string part carries
 * its own size.
 */
using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.Document.Extensions;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("DocString = {" + nameof(DocString) + "}, DocStringUnicode = {" + nameof(DocStringUnicode) + "}")]
    class ModuleDocStringRecord : BaseIdRecord<ModuleDocStringRecord>
    {
		public String DocString { get; set; }
		public String DocStringUnicode { get; set; }

        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal(nameof(Id), 0x001C);
        static readonly Validator<ushort>.Equal reservedValidator = new Validator<ushort>.Equal("Reserved", 0x0048);

        public ModuleDocStringRecord() : base(idValidator)
        {
        }

        public static ModuleDocStringRecord CreateEmpty()
        {
            return new ModuleDocStringRecord
            {
                Id = idValidator.Value,
                DocString = String.Empty,
                DocStringUnicode = String.Empty
            };
        }

        protected override void ReadInternal(BinaryReader reader)
        {
            var docStringSize = reader.ReadUInt32();
            DocString = reader.ReadString(docStringSize);

            // The reserved value is checked but not stored. WriteInternal emits the validator
            // constant in its place, so a read followed by a write always produces 0x0048.
            var reserved = reader.ReadUInt16();
            reserved.Validate(reservedValidator);

            var docStringUnicodeSize = reader.ReadUInt32();
            DocStringUnicode = reader.ReadString(docStringUnicodeSize, System.Text.Encoding.Unicode);
        }

        /// <summary>
        /// Writes the three parts in read order. Both strings pass true to WriteString, whereas
        /// NameMapRecord, which has no size field, passes false.
        /// </summary>
        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.WriteString(DocString, null, true);
            writer.Write(reservedValidator.Value);
            writer.WriteString(DocStringUnicode, System.Text.Encoding.Unicode, true);
        }
    }
}
