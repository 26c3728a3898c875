/*
 * Holds a variable-length record with Id 0x0004 that carries the project name as a 32-bit size and
 * a string. Reading accepts sizes from 1 to 0x80 inclusive, so a size of 0 or 129 fails the check
 * before any name bytes are read. Module names have no such bound.
 */
using RalsaLin.Document.Extensions;
using RalsaLin.Document.Validation;
using System;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("ProjectName = {" + nameof(ProjectName) + "}")]
    class ProjectNameRecord : BaseIdRecord<ProjectNameRecord>
    {
        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal(nameof(Id), 0x0004);
        static readonly Validator<uint>.BetweenInclusive sizeOfProjectNameValidator = new Validator<uint>.BetweenInclusive("SizeOfProjectName", 0x00000001, 0x00000080);
        public ProjectNameRecord() : base(idValidator)
        {
        }

        public String ProjectName { get; set; }

        protected override void ReadInternal(BinaryReader reader)
        {
            var projectNameSize = reader.ReadUInt32().Validate(sizeOfProjectNameValidator);
            ProjectName = reader.ReadString(projectNameSize);
        }

        /// <summary>
        /// Passes true, as the other size-prefixed names in these records do.
        /// </summary>
        protected override void WriteInternal(BinaryWriter writer)
        {
            writer.WriteString(ProjectName, null, true);
        }

        public static ProjectNameRecord CreateEmpty()
        {
            return new ProjectNameRecord
            {
                Id = idValidator.Value,
                ProjectName = String.Empty
            };
        }
    }
}
