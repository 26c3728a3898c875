/*
 * Holds a reference name stored twice, once read with the reader's default string handling and
 * once as UTF-16. The two copies are separated by a reserved value that must be 62, and the record
 * is identified by Id 22.
 */
using System.Diagnostics;
using System.IO;
using System.Text;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("Name = {Name}, NameUnicode = {NameUnicode}")]
    internal class ReferenceNameRecord : BaseIdRecord<ReferenceNameRecord>
    {
        public ReferenceNameRecord()
            : base(idValidator)
        {
        }

        public string Name { get; set; }

        public string NameUnicode { get; set; }

        /// <summary>
        /// Each name is preceded by its own size, and the Unicode size comes from the stream, not
        /// from Name.
        /// </summary>
        protected override void ReadInternal(BinaryReader reader)
        {
            var sizeOfName = reader.ReadUInt32();
            Name = reader.ReadString(sizeOfName);
            reader.ReadUInt16().Validate(reservedValidator);
            var sizeOfUnicodeName = reader.ReadUInt32();
            NameUnicode = reader.ReadString(sizeOfUnicodeName, Encoding.Unicode);
        }

        /// <summary>
        /// Writes no size values directly; each WriteString call mirrors a size-then-string pair
        /// that ReadInternal reads.
        /// </summary>
        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.WriteString(Name, forceWrite: true);
            writer.Write(reservedValidator.Value);
            writer.WriteString(NameUnicode, Encoding.Unicode, forceWrite: true);
        }

        /// <summary>
        /// Uses the same text for both names, so they stay equal until one is changed.
        /// </summary>
        public static ReferenceNameRecord Create(string name)
        {
            return new ReferenceNameRecord
            {
                Id = idValidator.Value,
                Name = name,
                NameUnicode = name
            };
        }

        public static ReferenceNameRecord CreateEmpty()
        {
            return new ReferenceNameRecord
            {
                Id = idValidator.Value,
                Name = string.Empty,
                NameUnicode = string.Empty
            };
        }

        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal("Id", 22);
        static readonly Validator<ushort>.Equal reservedValidator = new Validator<ushort>.Equal("Reserved", 62);
    }
}
