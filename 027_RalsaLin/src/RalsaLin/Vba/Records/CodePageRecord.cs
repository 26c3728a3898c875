/*
 * Reads and writes a record holding one ushort code page: the base class reads and checks id
 * 0x0003 and size 2, and this class handles only the two payload bytes after them.
 */
using System.Diagnostics;
using System.IO;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("CodePage = {CodePage}")]
    internal class CodePageRecord : BaseIdSizeRecord<CodePageRecord>
    {
        /// <summary>
        /// The payload is a 2-byte code page, so the size must be 2.
        /// </summary>
        private static Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal("Id", 0x0003);
        private static readonly Validator<uint>.Equal sizeValidator = new Validator<uint>.Equal("Size", 0x00000002);

        public ushort CodePage { get; set; }

        /// <summary>
        /// Hands both fixed validators to the base, so a read fails when the id or the size
        /// differs.
        /// </summary>
        public CodePageRecord() : base(idValidator, sizeValidator)
        {
        }

        /// <summary>
        /// Runs after the base has read and checked the id and size, and the code page itself is
        /// not validated, so any ushort is accepted.
        /// </summary>
        protected override void ReadInternal(BinaryReader reader)
        {
            CodePage = reader.ReadUInt16();
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.Write(CodePage);
        }

        /// <summary>
        /// Defaults to code page 1252.
        /// </summary>
        public static new CodePageRecord CreateEmpty() => new CodePageRecord
        {
            Id = idValidator.Value,
            Size = sizeValidator.Value,
            CodePage = 1252
        };
    }
}
