/*
 * Holds a fixed-size record with Id 0x0008 and Size 4 that carries a 32-bit flags value, which
 * reading accepts only when it is zero. The validators also supply the defaults, because
 * CreateEmpty copies their Value fields. Changing an expected constant therefore changes both what
 * is accepted and what is written.
 */
using RalsaLin.Document.Validation;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("ProjectLibFlags = {" + nameof(ProjectLibFlags) + "}")]
    class LibFlagsRecord : BaseIdSizeRecord<LibFlagsRecord>
    {
        public uint ProjectLibFlags { get; set; }

        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal(nameof(Id), 0x0008);
        static readonly Validator<uint>.Equal sizeValidator = new Validator<uint>.Equal(nameof(Size), 0x00000004);
        static readonly Validator<uint>.Equal projectLibFlagsValidator = new Validator<uint>.Equal(nameof(ProjectLibFlags), 0x00000000);

        public LibFlagsRecord() : base(idValidator, sizeValidator)
        {
        }

        protected override void ReadInternal(BinaryReader reader)
        {
            ProjectLibFlags = reader.ReadUInt32().Validate(projectLibFlagsValidator);
        }

        /// <summary>
        /// Writes the stored flags unchanged, so a value set to nonzero here would be rejected when
        /// the record is read back.
        /// </summary>
        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.Write(ProjectLibFlags);
        }

        public static LibFlagsRecord CreateEmpty()
        {
            return new LibFlagsRecord
            { 
                Id = idValidator.Value,
                Size = sizeValidator.Value, 
                ProjectLibFlags = projectLibFlagsValidator.Value 
            };
        }
    }
}
