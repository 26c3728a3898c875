/*
 * Holds a fixed-size record with Id 0x0013 and Size 2 whose 16-bit cookie is read and written
 * unchecked, and CreateEmpty sets it to zero. ProjectModulesRecord reads one of these right after
 * its module count and writes it in the same place.
 */
using RalsaLin.Document.Validation;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("Cookie = {" + nameof(Cookie) + "}")]
    class ProjectCookieRecord : BaseIdSizeRecord<ProjectCookieRecord>
    {
        public ushort Cookie { get; set; }

        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal(nameof(Id), 0x0013);
        static readonly Validator<uint>.Equal sizeValidator = new Validator<uint>.Equal(nameof(Size), 0x00000002);

        public ProjectCookieRecord() : base(idValidator, sizeValidator)
        {
        }

        protected override void ReadInternal(BinaryReader reader)
        {
            // Any 16-bit value is kept; nothing here compares it with the cookies held in
            // ModuleCookieRecord.
            Cookie = reader.ReadUInt16();
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.Write(Cookie);
        }

        public static ProjectCookieRecord CreateEmpty()
        {
            return new ProjectCookieRecord
            {
                Id = idValidator.Value,
                Size = sizeValidator.Value,
                Cookie = 0x0000
            };
        }
    }
}
