/*
 * Stores the platform kind of a project as a 4-byte value under Id 1, with a Size that must be
 * exactly 4 when read.
 */
using System.Diagnostics;
using System.IO;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("SysKind = {SysKind}")]
    internal class SysKindRecord : BaseIdSizeRecord<SysKindRecord>
    {
        public SysKindRecord() : base(idValidator, sizeValidator)
        {
        }

        public SysKindType SysKind { get; set; }

        protected override void ReadInternal(BinaryReader reader)
        {
            // The value is cast without a range check, so a number outside 0 to 3 becomes an
            // unnamed enum value.
            SysKind = (SysKindType)reader.ReadUInt32();
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.Write((int)SysKind);
        }

        /// <summary>
        /// Defaults to Win64 and takes Size from the validator constant, so the record already
        /// holds a valid size.
        /// </summary>
        public static SysKindRecord CreateEmpty()
        {
            return new SysKindRecord
            {
                Id = idValidator.Value,
                Size = sizeValidator.Value,
                SysKind = SysKindType.Win64
            };
        }

        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal("Id", 1);
        static readonly Validator<uint>.Equal sizeValidator = new Validator<uint>.Equal("Size", 4);

        public enum SysKindType : int
        {
            Win16 = 0,
            Win32 = 1,
            Mac = 2,
            Win64 = 3
        }
    }
}
