/*
 * Holds a variable-length record with Id 0x0019 that carries a module name as a 32-bit size
 * followed by the string, with no encoding passed to ReadString or WriteString. The size comes
 * from the stream and is not bounded here, unlike the 1 to 128 check in ProjectNameRecord.
 */
using RalsaLin.Document.Extensions;
using RalsaLin.Document.Validation;
using System;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("ModuleName = {" + nameof(ModuleName) + "}")]
    class ModuleNameRecord : BaseIdRecord<ModuleNameRecord>
    {
        public String ModuleName { get; set; }

        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal(nameof(Id), 0x0019);

        public ModuleNameRecord() : base(idValidator)
        {
        }

        public static ModuleNameRecord CreateEmpty()
        {
            return new ModuleNameRecord
            { 
                Id = idValidator.Value,
                ModuleName = String.Empty
            };
        }

        protected override void ReadInternal(BinaryReader reader)
        {
            var size = reader.ReadUInt32();
            ModuleName = reader.ReadString(size);
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.WriteString(ModuleName, null, true);
        }
    }
}
