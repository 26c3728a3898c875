/*
 * Parses the project's reference list. Each entry is an optional name record followed by one of
 * four reference kinds, chosen by the entry's leading 16-bit id. ProjectReferencesRecord.Read
 * keeps creating entries until the next 16-bit value, which it only peeks, equals 0x000F, the same
 * value as ProjectModulesRecord's Id. The record that starts with that value is left in the stream
 * for the next reader. Write emits the entries back to back and adds no end marker.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.Document.Extensions;
using RalsaLin.Document.Validation;

namespace RalsaLin.Vba.Records
{
    /// <summary>
    /// Represents a single item of <see cref="ProjectReferencesRecord"/>.
    /// </summary>
    [DebuggerDisplay("Name = {NameRecord.Name}, Type = {ReferenceRecord.GetType().Name}")]
    class ProjectReferenceRecord : BaseVbaObject<ProjectReferenceRecord>
    {
        public ReferenceNameRecord NameRecord { get; set; }
        public IReferenceRecord ReferenceRecord { get; set; }

        public override void Read(BinaryReader reader)
        {
            NameRecord = ReferenceNameRecord.CreateOptional(reader);
            // The id is only peeked because the chosen record's Create reads from this same
            // position. Any other value throws InvalidDataException, which propagates out of
            // ProjectReferencesRecord.Read.
            var value = reader.PeekUInt16();
            switch (value)
            {
                case 0x002F:
                    ReferenceRecord = ReferenceControlRecord.Create(reader);
                    break;
                case 0x0033:
                    ReferenceRecord = ReferenceOriginalRecord.Create(reader);
                    break;
                case 0x000D:
                    ReferenceRecord = ReferenceRegisteredRecord.Create(reader);
                    break;
                case 0x000E:
                    ReferenceRecord = ReferenceProjectRecord.Create(reader);
                    break;
                default:
                    throw new InvalidDataException();
            }
        }

        public override void Write(BinaryWriter writer)
        {
            // Writes the name only when one was read or set. ReferenceRecord is typed as
            // IReferenceRecord, so it is cast to BaseVbaObject to reach Write, and a value whose
            // class does not derive from it throws InvalidCastException.
            NameRecord?.Write(writer);
            ((BaseVbaObject)ReferenceRecord).Write(writer);
        }
    }

    [DebuggerDisplay("Count = {" + nameof(ReferenceArray) + ".Count}")]
    class ProjectReferencesRecord : BaseVbaObject<ProjectReferencesRecord>
    {
        static readonly Validator<ushort>.Equal endValidator = new Validator<ushort>.Equal(String.Empty, 0x000F);

        /// <summary>
        /// Builds a default list of two named, registered references whose library strings are
        /// passed unchanged to ReferenceRegisteredRecord.Create.
        /// </summary>
        public static ProjectReferencesRecord CreateEmpty()
        {
            return new ProjectReferencesRecord
            {
                ReferenceArray = new List<ProjectReferenceRecord>
                {
                    new ProjectReferenceRecord
                    {
                        NameRecord = ReferenceNameRecord.Create("stdole"),
                        ReferenceRecord = ReferenceRegisteredRecord.Create("*\\G{00020430-0000-0000-C000-000000000046}#2.0#0#C:\\Windows\\System32\\stdole2.tlb#OLE Automation")
                    },
                    new ProjectReferenceRecord
                    {
                        NameRecord = ReferenceNameRecord.Create("Office"),
                        ReferenceRecord = ReferenceRegisteredRecord.Create("*\\G{2DF8D04C-5BFA-101B-BDE5-00AA0044DE52}#2.0#0#C:\\Program Files\\Common Files\\Microsoft Shared\\OFFICE16\\MSO.DLL#Microsoft Office 16.0 Object Library")
                    }
                }
            };
        }

        /// <summary>
        /// Appends to ReferenceArray rather than replacing it, so reading into an instance whose
        /// list already holds entries keeps those entries ahead of the new ones.
        /// </summary>
        public override void Read(BinaryReader reader)
        {
            while (!(reader.PeekUInt16().Check(endValidator)))
            {
                ReferenceArray.Add(ProjectReferenceRecord.Create(reader));
            }
        }

        public override void Write(BinaryWriter writer)
        {
            foreach (var reference in ReferenceArray)
            {
                reference.Write(writer);
            }
        }

        public IList<ProjectReferenceRecord> ReferenceArray { get; set; } = new List<ProjectReferenceRecord>();
    }
}
