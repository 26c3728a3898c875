using System.Diagnostics;
using System.IO;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Records
{
    /// <summary>
    /// The record is read and written as id 0x0007, a size of 4, then the uint help context.
    /// </summary>
    [DebuggerDisplay("HelpContext = {HelpContext}")]
    internal class HelpContextRecord : BaseIdSizeRecord<HelpContextRecord>
    {
        private static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal("Id", 0x0007);
        private static readonly Validator<uint>.Equal sizeValidator = new Validator<uint>.Equal("Size", 0x00000004);

        public uint HelpContext { get; set; }

        public HelpContextRecord() : base(idValidator, sizeValidator)
        {
        }

        protected override void ReadInternal(BinaryReader reader)
        {
            HelpContext = reader.ReadUInt32();
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.Write(HelpContext);
        }

        /// <summary>
        /// Defaults to a help context of 0, with the fixed id and size.
        /// </summary>
        public static new HelpContextRecord CreateEmpty() => new HelpContextRecord
        {
            Id = idValidator.Value,
            Size = sizeValidator.Value,
            HelpContext = 0
        };
    }
}
