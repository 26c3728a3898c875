using System.Diagnostics;
using System.IO;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Records
{
    /// <summary>
    /// The locale value is fixed: reading fails unless it equals 0x409.
    /// </summary>
    [DebuggerDisplay("LcidInvoke = {LcidInvoke}")]
    internal class LcidInvokeRecord : BaseIdSizeRecord<LcidInvokeRecord>
    {
        private static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal("Id", 0x0014);
        private static readonly Validator<uint>.Equal sizeValidator = new Validator<uint>.Equal("Size", 0x00000004);
        private static readonly Validator<uint>.Equal lcidInvokeValidator = new Validator<uint>.Equal("LcidInvoke", 0x00000409);

        public uint LcidInvoke { get; set; }

        public LcidInvokeRecord() : base(idValidator, sizeValidator)
        {
        }

        protected override void ReadInternal(BinaryReader reader)
        {
            LcidInvoke = reader.ReadUInt32().Validate(lcidInvokeValidator);
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.Write(LcidInvoke);
        }

        /// <summary>
        /// Uses the only value Read accepts, so an empty record reads back.
        /// </summary>
        public static new LcidInvokeRecord CreateEmpty() => new LcidInvokeRecord
        {
            Id = idValidator.Value,
            Size = sizeValidator.Value,
            LcidInvoke = lcidInvokeValidator.Value
        };
    }
}
