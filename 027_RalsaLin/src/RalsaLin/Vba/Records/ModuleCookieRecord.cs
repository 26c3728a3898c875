/*
 * Holds a fixed-size record with Id 0x002C and Size 2 whose 16-bit cookie is read and written
 * without any check on its value.
 */
using RalsaLin.Document.Validation;
using System;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("Cookie = {" + nameof(Cookie) + "}")]
    class ModuleCookieRecord : BaseIdSizeRecord<ModuleCookieRecord>
    {
        public UInt16 Cookie { get; set; }

        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal(nameof(Id), 0x002C);
        static readonly Validator<uint>.Equal sizeValidator = new Validator<uint>.Equal(nameof(Size), 0x00000002);

        public ModuleCookieRecord() : base(idValidator, sizeValidator)
        {
        }

        /// <summary>
        /// New modules get a cookie of 0xFFFF, unlike ProjectCookieRecord.CreateEmpty, which uses
        /// zero. Reading keeps whatever value the stream holds.
        /// </summary>
        public static ModuleCookieRecord CreateEmpty()
        {
            return new ModuleCookieRecord
            {
                Id = idValidator.Value,
                Size = sizeValidator.Value,
                Cookie = 0xFFFF
            };
        }

        protected override void ReadInternal(BinaryReader reader)
        {
            // Only the two payload bytes are read here; this method does not touch the Id and Size
            // that come before them.
            Cookie = reader.ReadUInt16();
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.Write(Cookie);
        }
    }
}
