/*
 * Holds a major and a minor version under Id 9, preceded by a reserved four-byte value that must
 * be 4 when read and is always written as 4.
 */
using System.Diagnostics;
using System.IO;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("VersionMajor = {VersionMajor}, VersionMinor = {VersionMinor}")]
    internal class VersionRecord : BaseIdRecord<VersionRecord>
    {
        public VersionRecord() : base(idValidator)
        {
        }

        public uint VersionMajor { get; set; }

        public ushort VersionMinor { get; set; }

        /// <summary>
        /// The reserved value comes first on disk, before the 4-byte major and 2-byte minor
        /// versions.
        /// </summary>
        protected override void ReadInternal(BinaryReader reader)
        {
            reader.ReadUInt32().Validate(reservedValidator);
            VersionMajor = reader.ReadUInt32();
            VersionMinor = reader.ReadUInt16();
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.Write(reservedValidator.Value);
            writer.Write(VersionMajor);
            writer.Write(VersionMinor);
        }

        /// <summary>
        /// Only Id and the two version numbers are set; the reserved value needs no property
        /// because Write takes it straight from the validator.
        /// </summary>
        public static VersionRecord CreateEmpty()
        {
            return new VersionRecord
            {
                Id = idValidator.Value,
                VersionMajor = 1699446224,
                VersionMinor = 1,
            };
        }

        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal("Id", 9);
        static readonly Validator<uint>.Equal reservedValidator = new Validator<uint>.Equal("Reserved", 4);
    }
}
