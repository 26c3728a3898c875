using System.Diagnostics;
using System.IO;
using System.Text;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Records
{
    /// <summary>
    /// Same text stored twice: once in the code page encoding, at most 1015 bytes, then a fixed
    /// reserved marker, then UTF-16 with a byte count that must be even.
    /// </summary>
    [DebuggerDisplay("Constants = {Constants}, ConstantsUnicode = {ConstantsUnicode}")]
    internal class ConstantsRecord : BaseIdRecord<ConstantsRecord>
    {
        private static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal("Id", 0x000C);
        private static readonly Validator<ushort>.Equal reservedValidator = new Validator<ushort>.Equal("Reserved", 0x003C);
        private static readonly Validator<uint>.MaxInclusive sizeOfConstantsValidator = new Validator<uint>.MaxInclusive("SizeOfConstants", 1015);
        private static readonly Validator<uint>.Even sizeOfConstantsUnicodeValidator = new Validator<uint>.Even("SizeOfConstantsUnicode");

        public string Constants { get; set; }

        public string ConstantsUnicode { get; set; }

        public ConstantsRecord() : base(idValidator)
        {
        }

        protected override void ReadInternal(BinaryReader reader)
        {
            // Sizes are byte counts, not character counts. A null encoding is passed for the
            // code-page text.
            var size1 = reader.ReadUInt32().Validate(sizeOfConstantsValidator);
            Constants = reader.ReadString(size1, null);

            reader.ReadUInt16().Validate(reservedValidator);

            var size2 = reader.ReadUInt32().Validate(sizeOfConstantsUnicodeValidator);
            ConstantsUnicode = reader.ReadString(size2, Encoding.Unicode);
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.WriteString(Constants, null, includeSize: true);
            writer.Write(reservedValidator.Value);
            writer.WriteString(ConstantsUnicode, Encoding.Unicode, includeSize: true);
        }

        public static new ConstantsRecord CreateEmpty() => new ConstantsRecord
        {
            Id = idValidator.Value,
            Constants = string.Empty,
            ConstantsUnicode = string.Empty
        };
    }
}
