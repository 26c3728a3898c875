/*
 * Holds an Id-only record, 0x0025, whose single reserved 32-bit field must be zero, so being
 * present is its only information. It has no CreateEmpty, so ModuleRecord.CreateEmpty leaves
 * ReadOnlyRecord null and ModuleRecord.Write omits it.
 */
using RalsaLin.Document.Validation;
using System.IO;

namespace RalsaLin.Vba.Records
{
    class ModuleReadOnlyRecord : BaseIdRecord<ModuleReadOnlyRecord>
    {
        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal(nameof(Id), 0x0025);
        static readonly Validator<uint>.Equal reservedValidator = new Validator<uint>.Equal("Reserved", 0x00000000);

        public ModuleReadOnlyRecord() : base(idValidator)
        {
        }


        protected override void ReadInternal(BinaryReader reader)
        {
            var reserved = reader.ReadUInt32();
            reserved.Validate(reservedValidator);
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.Write(reservedValidator.Value);
        }
    }
}
