/*
 * Reads and writes a record with id 0x0005 that holds a description twice. The base reads and
 * checks the id, then ReadInternal reads each size-prefixed string, and WriteInternal writes the
 * same fields in the same order. Each size is validated before its bytes are read, so an oversized
 * or odd length fails before any text is taken.
 */
using System.Diagnostics;
using System.IO;
using System.Text;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Records
{
    /// <summary>
    /// Layout is a code-page string of at most 2000 bytes, reserved 0x0040, then a UTF-16 string
    /// whose byte count must be even.
    /// </summary>
    [DebuggerDisplay("DocString = {DocString}, DocStringUnicode = {DocStringUnicode}")]
    internal class DocStringRecord : BaseIdRecord<DocStringRecord>
    {
        private static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal("Id", 0x0005);
        /// <summary>
        /// This limit applies to the code-page DocString size, whatever name it carries.
        /// </summary>
        private static readonly Validator<uint>.MaxInclusive sizeOfDocStringValidator = new Validator<uint>.MaxInclusive("Reserved", 2000);
        private static readonly Validator<ushort>.Equal reservedValidator = new Validator<ushort>.Equal("Reserved", 0x0040);
        /// <summary>
        /// A UTF-16 code unit is two bytes, so an odd count such as 5 cannot hold whole characters
        /// and fails.
        /// </summary>
        private static readonly Validator<uint>.Even sizeOfDocStringUnicodeValidator = new Validator<uint>.Even("SizeOfDocStringUnicode");

        public string DocString { get; set; }

        public string DocStringUnicode { get; set; }

        public DocStringRecord() : base(idValidator)
        {
        }

        protected override void ReadInternal(BinaryReader reader)
        {
            var size1 = reader.ReadUInt32().Validate(sizeOfDocStringValidator);
            DocString = reader.ReadString(size1, null);

            // The reserved value is only checked, not stored, and WriteInternal writes the
            // constant back.
            reader.ReadUInt16().Validate(reservedValidator);

            var size2 = reader.ReadUInt32().Validate(sizeOfDocStringUnicodeValidator);
            DocStringUnicode = reader.ReadString(size2, Encoding.Unicode);
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.WriteString(DocString, null, includeSize: true);
            writer.Write(reservedValidator.Value);
            writer.WriteString(DocStringUnicode, Encoding.Unicode, includeSize: true);
        }

        /// <summary>
        /// Empty strings would write sizes of 0, which pass both size checks on read.
        /// </summary>
        public static new DocStringRecord CreateEmpty() => new DocStringRecord
        {
            Id = idValidator.Value,
            DocString = string.Empty,
            DocStringUnicode = string.Empty
        };
    }
}
