/*
 * Holds an Id-only record whose Id is itself the payload: reading accepts 0x0021 or 0x0022,
 * followed by a reserved 32-bit value that must be zero. No separate property stores which of the
 * two was read, so callers inspect Id.
 */
using RalsaLin.Document.Validation;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("Id = {" + nameof(Id) + "}")]
    class ModuleTypeRecord : BaseIdRecord<ModuleTypeRecord>
    {
        static readonly Validator<ushort>.OneOf idValidator = new Validator<ushort>.OneOf(nameof(Id), new ushort[] { 0x0021, 0x0022 });
        static readonly Validator<uint>.Equal reservedValidator = new Validator<uint>.Equal("Reserved", 0x00000000);
        
        public ModuleTypeRecord() : base(idValidator)
        {
        }

        public static ModuleTypeRecord CreateEmpty()
        {
            // Picks Values[1], the second id listed for the validator, which is 0x0022.
            return new ModuleTypeRecord
            {
                Id = idValidator.Values[1]
            };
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
