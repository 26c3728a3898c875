/*
 * Holds a fixed-size record with Id 0x0031 and Size 4 whose 32-bit TextOffset is read and written
 * without any range check. CreateEmpty sets it to zero.
 */
using RalsaLin.Document.Validation;
using System;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("TextOffset = {" + nameof(TextOffset) + "}")]
    class ModuleOffsetRecord : BaseIdSizeRecord<ModuleOffsetRecord>
    {
        public UInt32 TextOffset { get; set; }

        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal(nameof(Id), 0x0031);
        static readonly Validator<uint>.Equal sizeValidator = new Validator<uint>.Equal(nameof(Size), 0x00000004);

        public ModuleOffsetRecord() : base(idValidator, sizeValidator)
        {
        }

        public static ModuleOffsetRecord CreateEmpty()
        {
            return new ModuleOffsetRecord
            {
                Id = idValidator.Value,
                Size = sizeValidator.Value,
                TextOffset = 0x00000000
            };
        }

        /// <summary>
        /// Only the four payload bytes are read here. The Id and Size are covered by the validators
        /// passed to the base constructor, not by code in this class.
        /// </summary>
        protected override void ReadInternal(BinaryReader reader)
        {
            TextOffset = reader.ReadUInt32();
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.Write(TextOffset);
        }
    }
}
