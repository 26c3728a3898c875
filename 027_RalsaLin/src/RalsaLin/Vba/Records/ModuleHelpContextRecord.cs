/*
 * Holds a fixed-size record with Id 0x001E and Size 4 whose 32-bit help context is read and
 * written unchecked. CreateEmpty sets it to zero.
 */
using RalsaLin.Document.Validation;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("HelpContext = {" + nameof(HelpContext) + "}")]
    class ModuleHelpContextRecord : BaseIdSizeRecord<ModuleHelpContextRecord>
    {
        public uint HelpContext { get; set; }

        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal(nameof(Id), 0x001E);
        static readonly Validator<uint>.Equal sizeValidator = new Validator<uint>.Equal(nameof(Size), 0x00000004);

        public ModuleHelpContextRecord() : base(idValidator, sizeValidator)
        {
        }

        public static ModuleHelpContextRecord CreateEmpty()
        {
            return new ModuleHelpContextRecord
            {
                Id = idValidator.Value,
                Size = sizeValidator.Value, 
                HelpContext = 0x00000000
            };
        }

        /// <summary>
        /// Any 32-bit value is accepted. Unlike the Lcid and LibFlags records, no validator covers
        /// this payload, so a nonzero help context survives a read and a write unchanged.
        /// </summary>
        protected override void ReadInternal(BinaryReader reader)
        {
            HelpContext = reader.ReadUInt32();
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.Write(HelpContext);
        }
    }
}
