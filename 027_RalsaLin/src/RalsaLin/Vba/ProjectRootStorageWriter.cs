namespace RalsaLin.Vba
{
    using System.IO;
    using System.Text;
    using RalsaLin.CompoundFile;
    using RalsaLin.Vba.Storages;
    using RalsaLin.Vba.Streams;

    /// <summary>
    /// Writes back into the same compound file that was loaded, replacing only the project streams.
    /// Any other storage content is kept as it was.
    /// </summary>
    internal static class ProjectRootStorageWriter
    {
        private static void WriteProject(Ole2CompoundFile compoundFile, ProjectRootStorage projectRootStorage)
        {
            using (var stringWriter = new StringWriter())
            {
                projectRootStorage.Project.Write(stringWriter);
                byte[] data = Encoding.GetEncoding(projectRootStorage.Vba.Dir.InformationRecord.CodePage.CodePage).GetBytes(stringWriter.ToString());
                ReplaceStream(compoundFile.Root, "PROJECT", data);
            }
        }

        private static void WriteProjectWm(Ole2CompoundFile compoundFile, ProjectRootStorage projectRootStorage)
        {
            using (var memoryStream = new MemoryStream())
            using (var binaryWriter = new BinaryWriter(memoryStream))
            {
                projectRootStorage.ProjectWm.Write(binaryWriter);
                ReplaceStream(compoundFile.Root, "PROJECTwm", memoryStream.ToArray());
            }
        }

        private static void WriteProjectLk(Ole2CompoundFile compoundFile, ProjectRootStorage projectRootStorage)
        {
            if (projectRootStorage.ProjectLk == null)
            {
                return;
            }

            using (var memoryStream = new MemoryStream())
            using (var binaryWriter = new BinaryWriter(memoryStream))
            {
                projectRootStorage.ProjectLk.Write(binaryWriter);
                ReplaceStream(compoundFile.Root, "PROJECTlk", memoryStream.ToArray());
            }
        }

        private static void WriteVbaStorage(Ole2CompoundFile compoundFile, ProjectRootStorage projectRootStorage)
        {
            var vbaStorage = (Ole2Storage)compoundFile.Root["VBA"];
            ReplaceStream(vbaStorage, "dir", projectRootStorage.Vba.Dir, true);
            // _VBA_PROJECT is always replaced with an empty stream, so compiled state from the
            // loaded file is never kept.
            ReplaceStream(vbaStorage, "_VBA_PROJECT", VbaProjectStream.CreateEmpty(), false);
            foreach (VbaModuleDataContainer vbaModule in projectRootStorage.Vba.Modules)
            {
                // Only dir is compressed as a whole. A module stream compresses its own source
                // after the cache bytes.
                ReplaceStream(vbaStorage, vbaModule.Data.ModuleRecord.StreamNameRecord.StreamName, vbaModule.Data.ModuleStream, false);
            }
        }

        private static void ReplaceStream(Ole2Storage ole2Storage, string streamName, BaseVbaObject record, bool compress)
        {
            using (var memoryStream = new MemoryStream())
            using (var binaryWriter = new BinaryWriter(memoryStream))
            {
                record.Write(binaryWriter);
                // The stream is rewound so that the read below takes everything just written.
                memoryStream.Position = 0;
                ReplaceStream(ole2Storage, streamName, memoryStream, compress);
            }
        }

        private static void ReplaceStream(Ole2Storage ole2Storage, string streamName, Stream stream, bool compress)
        {
            if (compress)
            {
                stream = VbaCompression.Compress(stream);
            }

            try
            {
                var reader = new BinaryReader(stream);
                byte[] data = reader.ReadBytes((int)(stream.Length - stream.Position));
                ReplaceStream(ole2Storage, streamName, data);
            }
            finally
            {
                // Only the stream made by Compress is owned and disposed here. A stream passed in
                // by the caller is left to the caller.
                if (compress)
                {
                    stream.Dispose();
                }
            }
        }

        private static void ReplaceStream(Ole2Storage ole2Storage, string streamName, byte[] data)
        {
            // Removes every entry with that name before adding one, so repeated writes never
            // create duplicates.
            RemoveStream(ole2Storage, streamName);
            ole2Storage.AddStream(streamName, data);
        }

        private static void RemoveStream(Ole2Storage ole2Storage, string streamName)
        {
            for (int i = 0; i < ole2Storage.Count; i++)
            {
                if (ole2Storage[i].Name == streamName)
                {
                    ole2Storage.RemoveAt(i--);
                }
            }
        }

        public static void Write(ProjectRootStorage projectRootStorage, Stream stream)
        {
            Ole2CompoundFile compoundFile = projectRootStorage.CompoundFile;
            WriteProject(compoundFile, projectRootStorage);
            WriteProjectWm(compoundFile, projectRootStorage);
            WriteProjectLk(compoundFile, projectRootStorage);
            WriteVbaStorage(compoundFile, projectRootStorage);

            compoundFile.Save(stream);
        }
    }
}
