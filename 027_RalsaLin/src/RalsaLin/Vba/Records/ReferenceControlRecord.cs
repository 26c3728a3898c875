/*
 * Reads and writes a control reference record: an optional original record, a twiddled libid
 * block, an optional extended name record, and an extended libid block ending in a GUID and a
 * cookie. Both size fields on disk are read and discarded, then recomputed from the string lengths
 * on write. Every reserved value must match its fixed constant when read.
 */
using System.IO;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Records
{
    internal class ReferenceControlRecord : BaseIdRecord<ReferenceControlRecord>, IReferenceRecord
    {
        public ReferenceControlRecord()
            : base(idValidator)
        {
        }

        public ReferenceOriginalRecord OriginalRecord { get; set; }

        public uint SizeTwiddled { get; set; }

        public uint SizeOfLibidTwiddled { get; set;}

        public string LibidTwiddled { get; set;}

        public ReferenceNameRecord NameRecordExtended { get; set; }

        public string LibidExtended { get; set; }

        public System.Guid OriginalTypeLib { get; set; }

        public uint Cookie { get; set; }

        /// <summary>
        /// Overrides Read itself rather than ReadInternal, so the Id is read here, after the
        /// optional original record that comes before it.
        /// </summary>
        public override void Read(BinaryReader reader)
        {
            OriginalRecord = BaseIdRecord<ReferenceOriginalRecord>.CreateOptional(reader);
            Id = reader.ReadUInt16();
            // The twiddled size is skipped, as is the extended size below; Write recomputes both
            // instead of keeping the values read.
            reader.ReadUInt32();
            var sizeOfLibidTwiddled = reader.ReadUInt32();
            LibidTwiddled = reader.ReadString(sizeOfLibidTwiddled);
            reader.ReadUInt32().Validate(reserved1Validator);
            reader.ReadUInt16().Validate(reserved2Validator);
            NameRecordExtended = BaseIdRecord<ReferenceNameRecord>.CreateOptional(reader);
            reader.ReadUInt16().Validate(reserved3Validator);
            reader.ReadUInt32();
            var sizeOfLibidExtended = reader.ReadUInt32();
            LibidExtended = reader.ReadString(sizeOfLibidExtended);
            reader.ReadUInt32().Validate(reserved4Validator);
            reader.ReadUInt16().Validate(reserved5Validator);
            OriginalTypeLib = reader.ReadGuid();
            Cookie = reader.ReadUInt32();
        }

        public override void Write(BinaryWriter writer)
        {
            // Null-conditional writes match the optional reads, so a record that was absent when
            // read produces no bytes.
            OriginalRecord?.Write(writer);
            writer.Write(Id);
            // For a 20-character libid this is 4 + 20 + 4 + 2 = 30; it is written as an int,
            // taking the same four bytes as the uint that Read reads.
            int sizeTwiddled = 4 /* size of libid twiddled */ + LibidTwiddled.Length + 4 /* reserved 1 */ + 2 /* reserved 2 */;
            writer.Write(sizeTwiddled);
            writer.WriteString(LibidTwiddled, forceWrite: true);
            writer.Write(reserved1Validator.Value);
            writer.Write(reserved2Validator.Value);
            NameRecordExtended?.Write(writer);
            writer.Write(reserved3Validator.Value);
            // Adds the 16-byte GUID and the 4-byte Cookie as well. For a 30-character libid: 4 + 30 + 4 + 2 + 16 + 4 = 60.
            int sizeExtended = 4 /* size of libid extended */ + LibidExtended.Length + 4 /* reserved 4 */ + 2 /* reserved 5 */ + 16 /* guid */ + 4 /* cookie */;
            writer.Write(sizeExtended);
            writer.WriteString(LibidExtended, forceWrite: true);
            writer.Write(reserved4Validator.Value);
            writer.Write(reserved5Validator.Value);
            writer.Write(OriginalTypeLib.ToByteArray());
            writer.Write(Cookie);
        }

        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal("Id", 47);
        static readonly Validator<uint>.Equal reserved1Validator = new Validator<uint>.Equal("Reserved1", 0);
        static readonly Validator<ushort>.Equal reserved2Validator = new Validator<ushort>.Equal("Reserved2", 0);
        /// <summary>
        /// Unlike the other reserved fields, this one must equal 48 rather than 0.
        /// </summary>
        static readonly Validator<ushort>.Equal reserved3Validator = new Validator<ushort>.Equal("Reserved3", 48);
        static readonly Validator<uint>.Equal reserved4Validator = new Validator<uint>.Equal("Reserved4", 0);
        static readonly Validator<ushort>.Equal reserved5Validator = new Validator<ushort>.Equal("Reserved5", 0);
    }
}
