/*
 * Holds a variable-length record with Id 0x0047 that carries a module name as a 32-bit size and a
 * UTF-16 string. ModuleRecord reads it through CreateOptional and writes it only when it is not
 * null. Its CreateEmpty still creates one with an empty name.
 */
using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.Document.Extensions;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("ModuleNameUnicode = {" + nameof(ModuleNameUnicode) + "}")]
    class ModuleNameUnicodeRecord : BaseIdRecord<ModuleNameUnicodeRecord>
    {
        public String ModuleNameUnicode { get; set; }

        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal(nameof(Id), 0x0047);

        public ModuleNameUnicodeRecord() : base(idValidator)
        {
        }

        public static ModuleNameUnicodeRecord CreateEmpty()
        {
            return new ModuleNameUnicodeRecord
            {
                Id = idValidator.Value,
                ModuleNameUnicode = String.Empty
            };
        }

        protected override void ReadInternal(BinaryReader reader)
        {
            var size = reader.ReadUInt32();
            // Passing Encoding.Unicode here and in WriteInternal keeps reading and writing
            // symmetric.
            ModuleNameUnicode = reader.ReadString(size, System.Text.Encoding.Unicode);
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.WriteString(ModuleNameUnicode, System.Text.Encoding.Unicode, true);
        }
    }
}
