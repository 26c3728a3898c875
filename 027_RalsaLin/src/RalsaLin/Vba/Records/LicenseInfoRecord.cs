/*
 * Reads and writes a GUID, a length-prefixed key and a trailing 32-bit value, with no Id header
 * and no validation.
 */
using RalsaLin.Document.Extensions;
using System;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("ClassId = {" + nameof(ClassId) + "}, LicenseRequired = {" + nameof(LicenseRequired) + "}")]
    class LicenseInfoRecord : BaseVbaObject<LicenseInfoRecord>
    {
        public Guid ClassId { get; set; }
        public byte[] LicenseKey { get; set; }
        public uint LicenseRequired { get; set; }

        public override void Read(BinaryReader reader)
        {
            ClassId = reader.ReadGuid();

            // The 32-bit prefix counts key bytes, so a prefix of 3 reads three bytes, and the
            // four-byte LicenseRequired comes after them.
            var size = reader.ReadUInt32();
            LicenseKey = reader.ReadBytes((Int32)size);
            LicenseRequired = reader.ReadUInt32();
        }

        public override void Write(BinaryWriter writer)
        {
            writer.Write(ClassId.ToByteArray());
            // The prefix is recomputed from the key array, so the written length always matches
            // the bytes that follow it.
            writer.Write((uint)LicenseKey.Length);
            writer.Write(LicenseKey);
            writer.Write(LicenseRequired);
        }
    }
}
