/*
 * Holds the module list as a record with Id 0x000F and a fixed Size of 2, which matches the 16-bit
 * module count read first. After the count come one ProjectCookieRecord and then that many
 * ModuleRecord entries, each ending in its own terminator.
 */
using RalsaLin.Document.Validation;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;

namespace RalsaLin.Vba.Records
{
    [DebuggerDisplay("Count = {" + nameof(Modules) + ".Count}")]
    class ProjectModulesRecord : BaseIdSizeRecord<ProjectModulesRecord>
    {
        public ProjectCookieRecord ProjectCookieRecord { get; set; }
        public IList<ModuleRecord> Modules { get; set; }
        
        static readonly Validator<ushort>.Equal idValidator = new Validator<ushort>.Equal(nameof(Id), 0x000F);
        static readonly Validator<uint>.Equal sizeValidator = new Validator<uint>.Equal(nameof(Size), 0x00000002);

        public ProjectModulesRecord() : base(idValidator, sizeValidator)
        {
        }

        protected override void ReadInternal(BinaryReader reader)
        {
            var count = reader.ReadUInt16();
            
            ProjectCookieRecord = Records.ProjectCookieRecord.Create(reader);
            // ToList makes every module be read here and in order. A lazy Select would put off the
            // reads until the list was enumerated and leave the reader at the wrong position for
            // later reads.
            Modules = Enumerable.Range(0, count).Select(_ => ModuleRecord.Create(reader)).ToList();
        }

        protected override void WriteInternal(BinaryWriter writer)
        {
            // The count is taken from the list itself, so it always matches the number of modules
            // written after it.
            writer.Write((ushort)Modules.Count);

            ProjectCookieRecord.Write(writer);
            foreach (var item in Modules)
            {
                item.Write(writer);
            }
        }

        public static ProjectModulesRecord CreateEmpty()
        {
            return new ProjectModulesRecord
            {
                Id = idValidator.Value,
                Size = sizeValidator.Value,
                Modules = new List<ModuleRecord>(),
                ProjectCookieRecord = Records.ProjectCookieRecord.CreateEmpty()
            };
        }
    }
}
