using System.Diagnostics;
using System.IO;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Records
{
    /// <summary>
    /// Two code-page paths of at most 260 bytes each. The second size must equal the first, or the
    /// read fails.
    /// </summary>
    [DebuggerDisplay("HelpFile1 = {HelpFile1}, HelpFile2 = {HelpFile2}")]
    internal class HelpFilePathRecord : BaseIdRecord<HelpFilePathRecord>
    {
        private static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal("Id", 0x0006);
        private static readonly Validator<ushort>.Equal reservedValidator = new Validator<ushort>.Equal("Reserved", 0x003D);
        private static readonly Validator<uint>.MaxInclusive maxSizeOfHelpFile1Validator = new Validator<uint>.MaxInclusive("SizeOfHelpFile1", 260);

        public string HelpFile1 { get; set; }

        public string HelpFile2 { get; set; }

        public HelpFilePathRecord() : base(idValidator)
        {
        }

        protected override void ReadInternal(BinaryReader reader)
        {
            var size1 = reader.ReadUInt32().Validate(maxSizeOfHelpFile1Validator);
            HelpFile1 = reader.ReadString(size1, null);

            reader.ReadUInt16().Validate(reservedValidator);

            // Built per read because the expected value depends on size1.
            var sizeOfHelpFile2Validator = new Validator<uint>.Equal("SizeOfHelpFile2", size1);
            var size2 = reader.ReadUInt32().Validate(sizeOfHelpFile2Validator);
            HelpFile2 = reader.ReadString(size2, null);
        }

        /// <summary>
        /// Write does not check that the two paths have equal byte length, so the result may not
        /// read back.
        /// </summary>
        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.WriteString(HelpFile1, null, includeSize: true);
            writer.Write(reservedValidator.Value);
            writer.WriteString(HelpFile2, null, includeSize: true);
        }

        public static new HelpFilePathRecord CreateEmpty() => new HelpFilePathRecord
        {
            Id = idValidator.Value,
            HelpFile1 = string.Empty,
            HelpFile2 = string.Empty
        };
    }
}
