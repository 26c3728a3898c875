/*
 * Holds the PROJECTlk data, a 16-bit version and a list of license records, read and written as
 * the version, a 32-bit record count, then each record in order.
 */
namespace RalsaLin.Vba.Streams
{
    using System.Collections.Generic;
    using System.IO;
    using RalsaLin.Vba.Records;

    internal class ProjectLkStream : BaseVbaObject<ProjectLkStream>
    {
        public static ProjectLkStream CreateEmpty()
        {
            return new ProjectLkStream();
        }

        public ushort Version { get; set; }

        public IList<LicenseInfoRecord> LicenseInfoRecords { get; set; } = new List<LicenseInfoRecord>();

        public override void Read(BinaryReader reader)
        {
            Version = reader.ReadUInt16();
            uint licenceCount = reader.ReadUInt32();
            for (int i = 0; i < licenceCount; i++)
            {
                // Records are appended to the existing list, so Read expects a fresh instance; a
                // count of 0 leaves the list empty.
                LicenseInfoRecords.Add(BaseVbaObject<LicenseInfoRecord>.Create(reader));
            }
        }

        public override void Write(BinaryWriter writer)
        {
            writer.Write(Version);
            writer.Write((uint)LicenseInfoRecords.Count);
            foreach (LicenseInfoRecord licenceInfoRecord in LicenseInfoRecords)
            {
                licenceInfoRecord.Write(writer);
            }
        }
    }
}
