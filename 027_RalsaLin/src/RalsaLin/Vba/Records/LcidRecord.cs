/*
 * Holds a fixed-size record with Id 0x0002 and Size 4. Its payload is one 32-bit locale value,
 * which reading accepts only when it equals 1033. ReadInternal and WriteInternal handle only that
 * payload. CreateEmpty copies each validator's Value, so an empty record that is written would
 * pass these same checks when read back.
 */
using RalsaLin.Document.Validation;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("Lcid = {" + nameof(Lcid) + "}")]
    class LcidRecord : BaseIdSizeRecord<LcidRecord>
    {
        public uint Lcid { get; set; }

        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal(nameof(Id), 0x0002);
        static readonly Validator<uint>.Equal sizeValidator = new Validator<uint>.Equal(nameof(Size), 0x00000004);
        static readonly Validator<uint>.Equal lcidValidator = new Validator<uint>.Equal(nameof(Lcid), 1033);

        public LcidRecord() : base(idValidator, sizeValidator)
        {
        }

        protected override void ReadInternal(BinaryReader reader)
        {
            Lcid = reader.ReadUInt32().Validate(lcidValidator);
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.Write(Lcid);
        }

        public static LcidRecord CreateEmpty()
        {
            return new LcidRecord
            { 
                Id = idValidator.Value, 
                Size = sizeValidator.Value,
                Lcid = lcidValidator.Value
            };
        }
    }
}
