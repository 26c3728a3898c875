/*
 * Holds a single original libid under Id 51, read as a size followed by the string it measures and
 * written back with one WriteString call.
 */
using System.Diagnostics;
using System.IO;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("LibidOriginal = {LibidOriginal}")]
    internal class ReferenceOriginalRecord : BaseIdRecord<ReferenceOriginalRecord>, IReferenceRecord
    {
        public ReferenceOriginalRecord() : base(idValidator)
        {
        }

        public string LibidOriginal { get; set; }

        protected override void ReadInternal(BinaryReader reader)
        {
            var sizeOfLibidOriginal = reader.ReadUInt32();
            LibidOriginal = reader.ReadString(sizeOfLibidOriginal);
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.WriteString(LibidOriginal, forceWrite: true);
        }

        /// <summary>
        /// ReferenceControlRecord reads this record as an optional record placed before its own Id.
        /// </summary>
        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal("Id", 51);
    }
}
