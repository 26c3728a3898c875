/*
 * Reads and writes the project-wide settings as twelve sub-records in a fixed order, from SysKind
 * through Constants. Read and Write visit them in the same sequence, and the stream layout depends
 * on it, so moving a property in one method but not the other breaks a round trip. CompatVersion
 * and Constants are read through CreateOptional and skipped on write when null, while the other
 * ten are required. Each sub-record applies its own checks; for example, a locale other than 1033
 * is rejected inside LcidRecord.
 */
using System;
using System.IO;

namespace RalsaLin.Vba.Records
{
    class ProjectInformationRecord : BaseVbaObject<ProjectInformationRecord>
    {
        public SysKindRecord SysKind { get; set; }
        public CompatVersionRecord CompatVersion { get; set; }
        public LcidRecord Lcid { get; set; }
        public LcidInvokeRecord LcidInvoke { get; set; }
        public CodePageRecord CodePage { get; set; }
        public ProjectNameRecord Name { get; set; }
        public DocStringRecord DocString { get; set; }
        public HelpFilePathRecord HelpFilePath { get; set; }
        public HelpContextRecord HelpContext { get; set; }
        public LibFlagsRecord LibFlags { get; set; }
        public VersionRecord Version { get; set; }
        public ConstantsRecord Constants { get; set; }

        /// <summary>
        /// Creates all twelve sub-records, including the two optional ones. Writing an empty
        /// instance therefore emits CompatVersion and Constants, even though reading accepts their
        /// absence.
        /// </summary>
        public static ProjectInformationRecord CreateEmpty()
        {
            return new ProjectInformationRecord
            {
                SysKind = SysKindRecord.CreateEmpty(),
                CompatVersion = CompatVersionRecord.CreateEmpty(),
                Lcid = LcidRecord.CreateEmpty(),
                LcidInvoke = LcidInvokeRecord.CreateEmpty(),
                CodePage = CodePageRecord.CreateEmpty(),
                Name = ProjectNameRecord.CreateEmpty(),
                DocString = DocStringRecord.CreateEmpty(),
                HelpFilePath = HelpFilePathRecord.CreateEmpty(),
                HelpContext = HelpContextRecord.CreateEmpty(),
                LibFlags = LibFlagsRecord.CreateEmpty(),
                Version = VersionRecord.CreateEmpty(),
                Constants = ConstantsRecord.CreateEmpty()
            };
        }

        public override void Read(BinaryReader reader)
        {
            SysKind = SysKindRecord.Create(reader);
            CompatVersion = CompatVersionRecord.CreateOptional(reader);
            Lcid = LcidRecord.Create(reader);
            LcidInvoke = LcidInvokeRecord.Create(reader);
            CodePage = CodePageRecord.Create(reader);
            Name = ProjectNameRecord.Create(reader);
            DocString = DocStringRecord.Create(reader);
            HelpFilePath = HelpFilePathRecord.Create(reader);
            HelpContext = HelpContextRecord.Create(reader);
            LibFlags = LibFlagsRecord.Create(reader);
            Version = VersionRecord.Create(reader);
            Constants = ConstantsRecord.CreateOptional(reader);
        }

        /// <summary>
        /// Required properties are written without null checks, so each must be set, by Read or
        /// CreateEmpty, before Write is called.
        /// </summary>
        public override void Write(BinaryWriter writer)
        {
            SysKind.Write(writer);
            CompatVersion?.Write(writer);
            Lcid.Write(writer);
            LcidInvoke.Write(writer);
            CodePage.Write(writer);
            Name.Write(writer);
            DocString.Write(writer);
            HelpFilePath.Write(writer);
            HelpContext.Write(writer);
            LibFlags.Write(writer);
            Version.Write(writer);
            Constants?.Write(writer);
        }
    }
}
