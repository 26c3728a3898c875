/*
 * Holds a registered reference under Id 13: a libid followed by reserved zeros of four and two
 * bytes. The Libid setter keeps Size in step with the libid.
 */
using System.Diagnostics;
using System.IO;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("Libid = {Libid}")]
    internal class ReferenceRegisteredRecord : BaseIdSizeRecord<ReferenceRegisteredRecord>, IReferenceRecord
    {
        public ReferenceRegisteredRecord() : base(idValidator, sizeValidator)
        {
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string libid;
        public string Libid
        {
            get
            {
                return libid;
            }
            // Size counts the 4-byte libid size and the 4- and 2-byte reserved fields plus the
            // libid length, so a 40-character libid gives 50; a null value throws here on Length.
            set
            {
                libid = value;
                Size = (uint)(10 /* sizeOfLibid + reserved1 + reserved2 */ + value.Length);
            }
        }

        protected override void ReadInternal(BinaryReader reader)
        {
            var sizeOfLibid = reader.ReadUInt32();
            // Assigns the field rather than the property, so the Size read from the stream is kept
            // as read instead of being recomputed.
            libid = reader.ReadString(sizeOfLibid);
            reader.ReadUInt32().Validate(reserved1Validator);
            reader.ReadUInt16().Validate(reserved2Validator);
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.WriteString(Libid, forceWrite: true);
            writer.Write(reserved1Validator.Value);
            writer.Write(reserved2Validator.Value);
        }

        public static ReferenceRegisteredRecord Create(string libid)
        {
            return new ReferenceRegisteredRecord
            {
                Id = idValidator.Value,
                Libid = libid
            };
        }

        public static ReferenceRegisteredRecord CreateEmpty()
        {
            return new ReferenceRegisteredRecord
            {
                Id = idValidator.Value,
                Size = 10 /* sizeOfLibid + reserved1 + reserved2 */,
                Libid = string.Empty
            };
        }

        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal("Id", 13);
        static readonly Validator<uint>.AlwaysValid sizeValidator = new Validator<uint>.AlwaysValid("Size");
        static readonly Validator<uint>.Equal reserved1Validator = new Validator<uint>.Equal("Reserved1", 0);
        static readonly Validator<ushort>.Equal reserved2Validator = new Validator<ushort>.Equal("Reserved2", 0);
    }
}
