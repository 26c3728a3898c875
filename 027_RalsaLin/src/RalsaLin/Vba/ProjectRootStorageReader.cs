/*
 * Loads a VBA project from a compound file into object form and keeps each module's scattered
 * records linked. Read parses the file and drops VBA-storage entries whose names start with
 * "__SRP_". It then decompresses dir, decodes PROJECT with dir's code page, and reads PROJECTwm
 * and the optional PROJECTlk. Finally it builds one module entry per PROJECT module. Each entry
 * gathers the dir, PROJECTwm and PROJECT records matching its name plus its source stream.
 * VbaModuleData writes later name, code or type changes into all of them. Callers supply each
 * module's container through a delegate.
 */
namespace RalsaLin.Vba
{
    using System;
    using System.IO;
    using System.Linq;
    using System.Text;
    using RalsaLin.CompoundFile;
    using RalsaLin.Vba.Records;
    using RalsaLin.Vba.Storages;
    using RalsaLin.Vba.Streams;
    using static RalsaLin.Vba.Streams.ProjectStream;

    /// <summary>
    /// Joins the parts of one module that live in separate streams; its setters write each change
    /// into every part holding a copy.
    /// </summary>
    internal sealed class VbaModuleData
    {
        public ModuleStream ModuleStream { get; }

        public ModuleRecord ModuleRecord { get; }

        public NameMapRecord NameMap { get; }

        private ProjectModule projectModule;

        public ProjectModule ProjectModule
        {
            get => projectModule;
            // Setting the project entry also rewrites the dir type record id: 0x0021 for procedural
            // modules, 0x0022 for all others, so both places agree on the module kind.
            set
            {
                projectModule = value;
                ModuleRecord.TypeRecord.Id = value.VbaModuleType == VbaModuleType.Procedural
                    ? (ushort)0x0021
                    : (ushort)0x0022;
            }
        }

        public ProjectWindowRecord ProjectWindowRecord { get; }

        internal VbaModuleData(
            ModuleStream moduleStream,
            ModuleRecord moduleRecord,
            NameMapRecord nameMap,
            ProjectModule projectModule,
            ProjectWindowRecord projectWindowRecord)
        {
            this.ModuleStream = moduleStream;
            this.ModuleRecord = moduleRecord;
            this.NameMap = nameMap;
            // ModuleRecord must already be assigned here, because the ProjectModule setter writes
            // into ModuleRecord.TypeRecord.
            this.ProjectModule = projectModule;
            // A module without a workspace entry in PROJECT gets a new window record built from
            // its dir module name.
            this.ProjectWindowRecord = projectWindowRecord ?? ProjectWindowRecord.Create(moduleRecord.NameRecord.ModuleName);
        }

        /// <summary>
        /// Builds a module from scratch; Name and Code then go through their setters so every part
        /// receives the name and the offsets and cache are reset.
        /// </summary>
        internal VbaModuleData(string name, string code, VbaModuleType vbaModuleType)
            : this(
                ModuleStream.CreateEmpty(),
                ModuleRecord.CreateEmpty(),
                new NameMapRecord(name, name),
                ProjectModule.Create(vbaModuleType, name),
                ProjectWindowRecord.Create(name))
        {
            Name = name;
            Code = code;
        }

        public string Name
        {
            get => ModuleRecord.NameRecord.ModuleName;
            set
            {
                // The name is copied into nine places across dir, the source text, PROJECTwm and
                // PROJECT; ReadVbaModule matches parts by exact name, so skipping one breaks the
                // lookup when the file is read back.
                ModuleRecord.NameRecord.ModuleName = value;
                ModuleRecord.NameUnicodeRecord.ModuleNameUnicode = value;
                ModuleRecord.StreamNameRecord.StreamName = value;
                ModuleRecord.StreamNameRecord.StreamNameUnicode = value;
                ModuleStream.SourceCodeExtracted.Name = value;
                NameMap.ModuleName = value;
                NameMap.ModuleNameUnicode = value;
                ProjectModule.Identifier = value;
                ProjectWindowRecord.Identifier = value;
            }
        }

        public string Code
        {
            get => ModuleStream.SourceCodeExtracted.Code;
            set
            {
                // Replacing the code empties the cache bytes and zeroes both the dir text offset
                // and the cache module offset, so nothing left from the old code's layout is kept.
                ModuleRecord.OffsetRecord.TextOffset = 0;
                ModuleStream.PerformanceCache.Cache = Empty<byte>.Array;
                ModuleStream.PerformanceCache.ModuleOffset = 0;
                ModuleStream.SourceCodeExtracted.Code = value;
            }
        }

        public VbaModuleType Type
        {
            get => ProjectModule.VbaModuleType;
            // Creates a fresh project entry with the current name; assigning it runs the
            // ProjectModule setter, which updates the dir type record id to match.
            set => ProjectModule = ProjectModule.Create(value, Name);
        }
    }

    internal static class ProjectRootStorageReader
    {
        /// <summary>
        /// Invoked once per PROJECT module, in PROJECT order; the returned container gets the read
        /// module in Data and is then added to the VBA storage's module collection.
        /// </summary>
        public delegate VbaModuleDataContainer GetVbaModuleDataContainerDeleagete(ProjectModule projectModule);

        private static void PurgePerformanceCache(Ole2Storage vba)
        {
            for (int i = 0; i < vba.Count; i++)
            {
                if (vba[i].Name.StartsWith("__SRP_"))
                {
                    // Decrementing i re-checks the slot the next entry moved into, so adjacent
                    // matching names are all removed.
                    vba.RemoveAt(i--);
                }
            }
        }

        private static void Read<T>(Ole2Stream ole2Stream, T instance)
            where T : BaseVbaObject
        {
            using (var stream = new MemoryStream(ole2Stream.GetData()))
            {
                var reader = new BinaryReader(stream);
                instance.Read(reader);
            }
        }

        private static T ReadCompressed<T>(Ole2Stream ole2Stream)
            where T : BaseVbaObject, new()
        {
            var instance = new T();
            ReadCompressed(ole2Stream, instance);
            return instance;
        }

        private static void ReadCompressed<T>(Ole2Stream ole2Stream, T instance)
            where T : BaseVbaObject
        {
            // The stream's full bytes are decompressed before parsing, and the object is read from
            // the start of the decompressed data.
            using (var memoryStream = VbaCompression.Decompress(new ArraySegment<byte>(ole2Stream.GetData())))
            {
                var binaryReader = new BinaryReader(memoryStream);
                instance.Read(binaryReader);
            }
        }

        private static ProjectStream ReadProject(Ole2CompoundFile compoundFile, ushort codePage)
        {
            // PROJECT is text in the project's code page, which the dir stream holds: it is decoded
            // with it here, and the writer encodes it the same way, so both sides must change together.
            return ProjectStream.Read(Encoding.GetEncoding(codePage).GetString(((Ole2Stream)compoundFile.Root["PROJECT"]).GetData()));
        }

        private static ProjectLkStream ReadProjectLk(Ole2CompoundFile compoundFile)
        {
            Ole2Stream projectLk = null;
            // Scanning for the name lets a file without PROJECTlk yield null, so ProjectLk on the
            // result may be null.
            for (int i = 0; i < compoundFile.Root.Count; i++)
            {
                if (compoundFile.Root[i].Name == "PROJECTlk")
                {
                    projectLk = (Ole2Stream)compoundFile.Root[i];
                    break;
                }
            }
            if (projectLk == null)
            {
                return null;
            }

            using (var memoryStream = new MemoryStream(((Ole2Stream)compoundFile.Root["PROJECTlk"]).GetData()))
            using (var binaryReader = new BinaryReader(memoryStream))
            {
                return ProjectLkStream.Create(binaryReader);
            }
        }

        private static ProjectWmStream ReadProjectWm(Ole2CompoundFile compoundFile)
        {
            using (var memoryStream = new MemoryStream(((Ole2Stream)compoundFile.Root["PROJECTwm"]).GetData()))
            using (var binaryReader = new BinaryReader(memoryStream))
            {
                return ProjectWmStream.Create(binaryReader);
            }
        }

        private static VbaModuleData ReadVbaModule(Ole2Storage vba, VbaStorage vbaStorage, ProjectModule projectModule)
        {
            string name = projectModule.Identifier;
            // First throws InvalidOperationException when dir or PROJECTwm has no entry with
            // exactly this name; the workspace lookup may fail quietly and return null instead.
            ModuleRecord module = vbaStorage.Dir.ModulesRecord.Modules.First(x => x.NameRecord.ModuleName == name);
            NameMapRecord nameMap = vbaStorage.Parent.ProjectWm.NameMaps.First(x => x.ModuleName == name);
            ProjectWindowRecord projectWindow = vbaStorage.Parent.Project.ProjectWorkspace.FirstOrDefault(x => x.Identifier == name);
            // The dir text offset is handed to the module stream before reading, which passes it
            // on to its performance cache.
            var moduleStream = new ModuleStream(module.OffsetRecord.TextOffset);
            Read((Ole2Stream)vba[module.StreamNameRecord.StreamName], moduleStream);
            // Each source stream is removed from the VBA storage once read, so after loading the
            // module code lives only in the returned objects.
            vba.Remove(module.StreamNameRecord.StreamName);
            return new VbaModuleData(moduleStream, module, nameMap, projectModule, projectWindow);
        }

        private static VbaStorage ReadVbaStorage(GetVbaModuleDataContainerDeleagete getVbaModuleDataContainer, Ole2Storage vba, DirStream dirStream, ProjectRootStorage projectRootStorage)
        {
            var vbaStorage = new VbaStorage(projectRootStorage, dirStream);
            foreach (ProjectModule projectModule in projectRootStorage.Project.Modules)
            {
                VbaModuleDataContainer vbaModuleData = getVbaModuleDataContainer(projectModule);
                vbaModuleData.Data = ReadVbaModule(vba, vbaStorage, projectModule);
                vbaStorage.Modules.Collection.Add(vbaModuleData);
            }

            return vbaStorage;
        }

        public static ProjectRootStorage Read(GetVbaModuleDataContainerDeleagete getVbaModuleDataContainer, Stream stream)
        {
            var compoundFile = new Ole2CompoundFile();
            compoundFile.Load(stream, false);

            var vba = (Ole2Storage)compoundFile.Root["VBA"];
            // Purging runs before any other read, so entries with this prefix never reach the
            // loaded project.
            PurgePerformanceCache(vba);
            DirStream dirStream = ReadCompressed<DirStream>((Ole2Stream)vba["dir"]);

            var projectRootStorage = new ProjectRootStorage(compoundFile)
            {
                Project = ReadProject(compoundFile, dirStream.InformationRecord.CodePage.CodePage),
                ProjectWm = ReadProjectWm(compoundFile),
                ProjectLk = ReadProjectLk(compoundFile),
            };
            // Modules are read last, after Project and ProjectWm are set, because ReadVbaModule
            // reaches their records through vbaStorage.Parent.
            projectRootStorage.Vba = ReadVbaStorage(getVbaModuleDataContainer, vba, dirStream, projectRootStorage);

            return projectRootStorage;
        }
    }
}
