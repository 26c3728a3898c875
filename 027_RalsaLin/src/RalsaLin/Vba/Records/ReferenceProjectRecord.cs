/*
 * Holds a project reference under Id 14: an absolute and a relative libid, each a size followed by
 * a string, then a 4-byte major and a 2-byte minor version.
 */
using System.Diagnostics;
using System.IO;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("LibidAbsolute = {LibidAbsolute}, LibidRelative = {LibidRelative}, MajorVersion = {MajorVersion}, MinorVersion = {MinorVersion}")]
    internal class ReferenceProjectRecord : BaseIdSizeRecord<ReferenceProjectRecord>, IReferenceRecord
    {
        public ReferenceProjectRecord() : base(idValidator, sizeValidator)
        {
        }

        public string LibidAbsolute { get; set; }

        public string LibidRelative { get; set; }

        public uint MajorVersion { get; set; }

        public ushort MinorVersion { get; set; }

        /// <summary>
        /// There are no reserved fields here, so nothing after the Id and size is validated;
        /// ReadInternal only sets properties.
        /// </summary>
        protected override void ReadInternal(BinaryReader reader)
        {
            var sizeOfLibidAbsolute = reader.ReadUInt32();
            LibidAbsolute = reader.ReadString(sizeOfLibidAbsolute);
            var sizeOfLibidRelative = reader.ReadUInt32();
            LibidRelative = reader.ReadString(sizeOfLibidRelative);
            MajorVersion = reader.ReadUInt32();
            MinorVersion = reader.ReadUInt16();
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.WriteString(LibidAbsolute, forceWrite: true);
            writer.WriteString(LibidRelative, forceWrite: true);
            // MajorVersion is uint and MinorVersion is ushort, so these writes emit 4 and then 2
            // bytes, matching the reads.
            writer.Write(MajorVersion);
            writer.Write(MinorVersion);
        }

        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal("Id", 14);
        /// <summary>
        /// AlwaysValid accepts any Size value read, unlike the fixed Size that SysKindRecord
        /// requires.
        /// </summary>
        static readonly Validator<uint>.AlwaysValid sizeValidator = new Validator<uint>.AlwaysValid("Size");
    }
}
