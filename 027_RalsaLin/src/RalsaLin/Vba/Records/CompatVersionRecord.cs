using System.Diagnostics;
using System.IO;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Records
{
    /// <summary>
    /// The record is read and written as id 0x004A, a size of 4, then the uint version.
    /// </summary>
    [DebuggerDisplay("CompatVersion = {CompatVersion}")]
    internal class CompatVersionRecord : BaseIdSizeRecord<CompatVersionRecord>
    {
        private static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal("Id", 0x004A);
        private static readonly Validator<uint>.Equal sizeValidator = new Validator<uint>.Equal("Size", 0x00000004);

        public uint CompatVersion { get; set; }

        public CompatVersionRecord() : base(idValidator, sizeValidator)
        {
        }

        protected override void ReadInternal(BinaryReader reader)
        {
            CompatVersion = reader.ReadUInt32();
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.Write(CompatVersion);
        }

        /// <summary>
        /// Defaults to a version value of 4, with the fixed id and size.
        /// </summary>
        public static new CompatVersionRecord CreateEmpty() => new CompatVersionRecord
        {
            Id = idValidator.Value,
            Size = sizeValidator.Value,
            CompatVersion = 4
        };
    }
}
